Partial Class frmSettingSeismicSheet
    Inherits ThemeManagementUI.FormBase

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart5()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSettingSeismicSheet))
        Me.RadioButton82.Text = "Disegni costruttivi completi con limitate verifiche in-situ"
        Me.RadioButton82.UseVisualStyleBackColor = True
        Me.RadioButton81.AutoSize = True
        Me.RadioButton81.Location = New System.Drawing.Point(6, 67)
        Me.RadioButton81.Name = "RadioButton81"
        Me.RadioButton81.Size = New System.Drawing.Size(139, 17)
        Me.RadioButton81.TabIndex = 40
        Me.RadioButton81.TabStop = True
        Me.RadioButton81.Text = "Estese verifiche in-situ"
        Me.RadioButton81.UseVisualStyleBackColor = True
        Me.RadioButton78.AutoSize = True
        Me.RadioButton78.Location = New System.Drawing.Point(6, 44)
        Me.RadioButton78.Name = "RadioButton78"
        Me.RadioButton78.Size = New System.Drawing.Size(320, 17)
        Me.RadioButton78.TabIndex = 39
        Me.RadioButton78.TabStop = True
        Me.RadioButton78.Text = "Disegni costruttivi incompleti con limitate verifiche in-situ"
        Me.RadioButton78.UseVisualStyleBackColor = True
        Me.RadioButton80.AutoSize = True
        Me.RadioButton80.Location = New System.Drawing.Point(6, 21)
        Me.RadioButton80.Name = "RadioButton80"
        Me.RadioButton80.Size = New System.Drawing.Size(419, 17)
        Me.RadioButton80.TabIndex = 36
        Me.RadioButton80.TabStop = True
        Me.RadioButton80.Text = "Progetto simulato in accordo alle norme dell'epoca e limitate verifiche in-situ"
        Me.RadioButton80.UseVisualStyleBackColor = True
        Me.GroupBox46.Controls.Add(Me.RadioButton77)
        Me.GroupBox46.Controls.Add(Me.RadioButton79)
        Me.GroupBox46.Location = New System.Drawing.Point(3, 102)
        Me.GroupBox46.Name = "GroupBox46"
        Me.GroupBox46.Size = New System.Drawing.Size(430, 68)
        Me.GroupBox46.TabIndex = 47
        Me.GroupBox46.TabStop = False
        Me.GroupBox46.Text = "Geometria (Carpenteria) (cemento armato, acciaio)"
        Me.RadioButton77.AutoSize = True
        Me.RadioButton77.Location = New System.Drawing.Point(6, 44)
        Me.RadioButton77.Name = "RadioButton77"
        Me.RadioButton77.Size = New System.Drawing.Size(154, 17)
        Me.RadioButton77.TabIndex = 39
        Me.RadioButton77.TabStop = True
        Me.RadioButton77.Text = "Rilievo ex-novo completo"
        Me.RadioButton77.UseVisualStyleBackColor = True
        Me.RadioButton79.AutoSize = True
        Me.RadioButton79.Location = New System.Drawing.Point(6, 21)
        Me.RadioButton79.Name = "RadioButton79"
        Me.RadioButton79.Size = New System.Drawing.Size(259, 17)
        Me.RadioButton79.TabIndex = 36
        Me.RadioButton79.TabStop = True
        Me.RadioButton79.Text = "Disegni originali con rilievo visivo a campione"
        Me.RadioButton79.UseVisualStyleBackColor = True
        Me.GroupBox45.Controls.Add(Me.RadioButton72)
        Me.GroupBox45.Controls.Add(Me.RadioButton76)
        Me.GroupBox45.Controls.Add(Me.RadioButton75)
        Me.GroupBox45.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox45.Name = "GroupBox45"
        Me.GroupBox45.Size = New System.Drawing.Size(430, 93)
        Me.GroupBox45.TabIndex = 46
        Me.GroupBox45.TabStop = False
        Me.GroupBox45.Text = "22) Livello di conoscenza"
        Me.RadioButton72.AutoSize = True
        Me.RadioButton72.Location = New System.Drawing.Point(6, 44)
        Me.RadioButton72.Name = "RadioButton72"
        Me.RadioButton72.Size = New System.Drawing.Size(210, 17)
        Me.RadioButton72.TabIndex = 39
        Me.RadioButton72.TabStop = True
        Me.RadioButton72.Text = "LC2: Conoscenza Adeguata (FC 1.20)"
        Me.RadioButton72.UseVisualStyleBackColor = True
        Me.RadioButton76.AutoSize = True
        Me.RadioButton76.Location = New System.Drawing.Point(6, 67)
        Me.RadioButton76.Name = "RadioButton76"
        Me.RadioButton76.Size = New System.Drawing.Size(204, 17)
        Me.RadioButton76.TabIndex = 38
        Me.RadioButton76.TabStop = True
        Me.RadioButton76.Text = "LC3: Conoscenza Accurata (FC 1.00)"
        Me.RadioButton76.UseVisualStyleBackColor = True
        Me.RadioButton75.AutoSize = True
        Me.RadioButton75.Location = New System.Drawing.Point(6, 21)
        Me.RadioButton75.Name = "RadioButton75"
        Me.RadioButton75.Size = New System.Drawing.Size(200, 17)
        Me.RadioButton75.TabIndex = 36
        Me.RadioButton75.TabStop = True
        Me.RadioButton75.Text = "LC1: Conoscenza Limitata (FC 1.35)"
        Me.RadioButton75.UseVisualStyleBackColor = True
        Me.TabPage9.Controls.Add(Me.Button9)
        Me.TabPage9.Controls.Add(Me.CheckBox88)
        Me.TabPage9.Controls.Add(Me.GroupBox58)
        Me.TabPage9.Controls.Add(Me.GroupBox57)
        Me.TabPage9.Controls.Add(Me.GroupBox56)
        Me.TabPage9.Location = New System.Drawing.Point(4, 22)
        Me.TabPage9.Name = "TabPage9"
        Me.TabPage9.Size = New System.Drawing.Size(1419, 810)
        Me.TabPage9.TabIndex = 8
        Me.TabPage9.Text = "23) - 24) - 25)"
        Me.TabPage9.UseVisualStyleBackColor = True
        Me.Button9.BackColor = System.Drawing.Color.Transparent
        Me.Button9.BackgroundImage = CType(resources.GetObject("Button9.BackgroundImage"), System.Drawing.Image)
        Me.Button9.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button9.Location = New System.Drawing.Point(1005, 61)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(53, 52)
        Me.Button9.TabIndex = 107
        Me.Button9.UseVisualStyleBackColor = False
        Me.CheckBox88.Appearance = System.Windows.Forms.Appearance.Button
        Me.CheckBox88.Location = New System.Drawing.Point(1005, 17)
        Me.CheckBox88.Name = "CheckBox88"
        Me.CheckBox88.Size = New System.Drawing.Size(87, 38)
        Me.CheckBox88.TabIndex = 106
        Me.CheckBox88.Text = "Parametri personalizzati"
        Me.CheckBox88.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CheckBox88.UseVisualStyleBackColor = True
        Me.GroupBox58.Controls.Add(Me.GroupBox63)
        Me.GroupBox58.Controls.Add(Me.GroupBox61)
        Me.GroupBox58.Controls.Add(Me.GroupBox62)
        Me.GroupBox58.Controls.Add(Me.GroupBox60)
        Me.GroupBox58.Controls.Add(Me.GroupBox59)
        Me.GroupBox58.Controls.Add(Me.Label124)
        Me.GroupBox58.Controls.Add(Me.Label125)
        Me.GroupBox58.Controls.Add(Me.TextBox99)
        Me.GroupBox58.Controls.Add(Me.Label128)
        Me.GroupBox58.Controls.Add(Me.Label131)
        Me.GroupBox58.Controls.Add(Me.Label133)
        Me.GroupBox58.Controls.Add(Me.TextBox101)
        Me.GroupBox58.Controls.Add(Me.Label123)
        Me.GroupBox58.Controls.Add(Me.Label122)
        Me.GroupBox58.Controls.Add(Me.TextBox98)
        Me.GroupBox58.Controls.Add(Me.RadioButton94)
        Me.GroupBox58.Controls.Add(Me.RadioButton99)
        Me.GroupBox58.Controls.Add(Me.Label139)
        Me.GroupBox58.Controls.Add(Me.Label144)
        Me.GroupBox58.Controls.Add(Me.Label145)
        Me.GroupBox58.Controls.Add(Me.TextBox117)
        Me.GroupBox58.Location = New System.Drawing.Point(378, 237)
        Me.GroupBox58.Name = "GroupBox58"
        Me.GroupBox58.Size = New System.Drawing.Size(615, 492)
        Me.GroupBox58.TabIndex = 73
        Me.GroupBox58.TabStop = False
        Me.GroupBox58.Text = "25) Modellazione della struttura"
        Me.GroupBox63.Controls.Add(Me.TextBox112)
        Me.GroupBox63.Controls.Add(Me.RadioButton112)
        Me.GroupBox63.Controls.Add(Me.Label138)
        Me.GroupBox63.Controls.Add(Me.TextBox113)
        Me.GroupBox63.Controls.Add(Me.RadioButton113)
        Me.GroupBox63.Controls.Add(Me.RadioButton114)
        Me.GroupBox63.Location = New System.Drawing.Point(304, 338)
        Me.GroupBox63.Name = "GroupBox63"
        Me.GroupBox63.Size = New System.Drawing.Size(292, 134)
        Me.GroupBox63.TabIndex = 99
        Me.GroupBox63.TabStop = False
        Me.GroupBox63.Text = "Rigidezza flessionale ed a taglio - Altro elem. 2 (specificare)"
        Me.TextBox112.Location = New System.Drawing.Point(6, 32)
        Me.TextBox112.Name = "TextBox112"
        Me.TextBox112.Size = New System.Drawing.Size(155, 22)
        Me.TextBox112.TabIndex = 96
        Me.RadioButton112.AutoSize = True
        Me.RadioButton112.Location = New System.Drawing.Point(6, 106)
        Me.RadioButton112.Name = "RadioButton112"
        Me.RadioButton112.Size = New System.Drawing.Size(254, 17)
        Me.RadioButton112.TabIndex = 95
        Me.RadioButton112.TabStop = True
        Me.RadioButton112.Text = "Determinata dal legame costitutivo utilizzato"
        Me.RadioButton112.UseVisualStyleBackColor = True
        Me.Label138.AutoSize = True
        Me.Label138.Location = New System.Drawing.Point(256, 85)
        Me.Label138.Name = "Label138"
        Me.Label138.Size = New System.Drawing.Size(16, 13)
        Me.Label138.TabIndex = 94
        Me.Label138.Text = "%"
        Me.TextBox113.Location = New System.Drawing.Point(200, 78)
        Me.TextBox113.Name = "TextBox113"
        Me.TextBox113.Size = New System.Drawing.Size(50, 22)
        Me.TextBox113.TabIndex = 93
        Me.RadioButton113.AutoSize = True
        Me.RadioButton113.Location = New System.Drawing.Point(6, 83)
        Me.RadioButton113.Name = "RadioButton113"
        Me.RadioButton113.Size = New System.Drawing.Size(193, 17)
        Me.RadioButton113.TabIndex = 84
        Me.RadioButton113.TabStop = True
        Me.RadioButton113.Text = "Fessurata con una riduzione del "
        Me.RadioButton113.UseVisualStyleBackColor = True
        Me.RadioButton114.AutoSize = True
        Me.RadioButton114.Location = New System.Drawing.Point(6, 60)
        Me.RadioButton114.Name = "RadioButton114"
        Me.RadioButton114.Size = New System.Drawing.Size(97, 17)
        Me.RadioButton114.TabIndex = 83
        Me.RadioButton114.TabStop = True
        Me.RadioButton114.Text = "Non fessurata"
        Me.RadioButton114.UseVisualStyleBackColor = True
        Me.GroupBox61.Controls.Add(Me.TextBox111)
        Me.GroupBox61.Controls.Add(Me.RadioButton106)
        Me.GroupBox61.Controls.Add(Me.Label136)
        Me.GroupBox61.Controls.Add(Me.TextBox109)
        Me.GroupBox61.Controls.Add(Me.RadioButton107)
        Me.GroupBox61.Controls.Add(Me.RadioButton108)
        Me.GroupBox61.Location = New System.Drawing.Point(6, 338)
        Me.GroupBox61.Name = "GroupBox61"
        Me.GroupBox61.Size = New System.Drawing.Size(292, 134)
        Me.GroupBox61.TabIndex = 98
        Me.GroupBox61.TabStop = False
        Me.GroupBox61.Text = "Rigidezza flessionale ed a taglio - Altro elem. 1 (specificare)"
        Me.TextBox111.Location = New System.Drawing.Point(6, 32)
        Me.TextBox111.Name = "TextBox111"
        Me.TextBox111.Size = New System.Drawing.Size(155, 22)
        Me.TextBox111.TabIndex = 96
        Me.RadioButton106.AutoSize = True
        Me.RadioButton106.Location = New System.Drawing.Point(6, 106)
        Me.RadioButton106.Name = "RadioButton106"
        Me.RadioButton106.Size = New System.Drawing.Size(254, 17)
        Me.RadioButton106.TabIndex = 95
        Me.RadioButton106.TabStop = True
        Me.RadioButton106.Text = "Determinata dal legame costitutivo utilizzato"
        Me.RadioButton106.UseVisualStyleBackColor = True
        Me.Label136.AutoSize = True
        Me.Label136.Location = New System.Drawing.Point(256, 85)
        Me.Label136.Name = "Label136"
        Me.Label136.Size = New System.Drawing.Size(16, 13)
        Me.Label136.TabIndex = 94
        Me.Label136.Text = "%"
        Me.TextBox109.Location = New System.Drawing.Point(200, 78)
        Me.TextBox109.Name = "TextBox109"
        Me.TextBox109.Size = New System.Drawing.Size(50, 22)
        Me.TextBox109.TabIndex = 93
        Me.RadioButton107.AutoSize = True
        Me.RadioButton107.Location = New System.Drawing.Point(6, 83)
        Me.RadioButton107.Name = "RadioButton107"
        Me.RadioButton107.Size = New System.Drawing.Size(193, 17)
        Me.RadioButton107.TabIndex = 84
        Me.RadioButton107.TabStop = True
        Me.RadioButton107.Text = "Fessurata con una riduzione del "
        Me.RadioButton107.UseVisualStyleBackColor = True
        Me.RadioButton108.AutoSize = True
        Me.RadioButton108.Location = New System.Drawing.Point(6, 60)
        Me.RadioButton108.Name = "RadioButton108"
        Me.RadioButton108.Size = New System.Drawing.Size(97, 17)
        Me.RadioButton108.TabIndex = 83
        Me.RadioButton108.TabStop = True
        Me.RadioButton108.Text = "Non fessurata"
        Me.RadioButton108.UseVisualStyleBackColor = True
        Me.GroupBox62.Controls.Add(Me.RadioButton109)
        Me.GroupBox62.Controls.Add(Me.Label137)
        Me.GroupBox62.Controls.Add(Me.TextBox110)
        Me.GroupBox62.Controls.Add(Me.RadioButton110)
        Me.GroupBox62.Controls.Add(Me.RadioButton111)
        Me.GroupBox62.Location = New System.Drawing.Point(6, 235)
        Me.GroupBox62.Name = "GroupBox62"
        Me.GroupBox62.Size = New System.Drawing.Size(292, 97)
        Me.GroupBox62.TabIndex = 97
        Me.GroupBox62.TabStop = False
        Me.GroupBox62.Text = "Rigidezza flessionale ed a taglio - Muratura"
        Me.RadioButton109.AutoSize = True
        Me.RadioButton109.Location = New System.Drawing.Point(6, 67)
        Me.RadioButton109.Name = "RadioButton109"
        Me.RadioButton109.Size = New System.Drawing.Size(254, 17)
        Me.RadioButton109.TabIndex = 95
        Me.RadioButton109.TabStop = True
        Me.RadioButton109.Text = "Determinata dal legame costitutivo utilizzato"
        Me.RadioButton109.UseVisualStyleBackColor = True
        Me.Label137.AutoSize = True
        Me.Label137.Location = New System.Drawing.Point(256, 46)
        Me.Label137.Name = "Label137"
        Me.Label137.Size = New System.Drawing.Size(16, 13)
        Me.Label137.TabIndex = 94
        Me.Label137.Text = "%"
        Me.TextBox110.Location = New System.Drawing.Point(200, 39)
        Me.TextBox110.Name = "TextBox110"
        Me.TextBox110.Size = New System.Drawing.Size(50, 22)
        Me.TextBox110.TabIndex = 93
        Me.RadioButton110.AutoSize = True
        Me.RadioButton110.Location = New System.Drawing.Point(6, 44)
        Me.RadioButton110.Name = "RadioButton110"
        Me.RadioButton110.Size = New System.Drawing.Size(193, 17)
        Me.RadioButton110.TabIndex = 84
        Me.RadioButton110.TabStop = True
        Me.RadioButton110.Text = "Fessurata con una riduzione del "
        Me.RadioButton110.UseVisualStyleBackColor = True
        Me.RadioButton111.AutoSize = True
        Me.RadioButton111.Location = New System.Drawing.Point(6, 21)
        Me.RadioButton111.Name = "RadioButton111"
        Me.RadioButton111.Size = New System.Drawing.Size(97, 17)
        Me.RadioButton111.TabIndex = 83
        Me.RadioButton111.TabStop = True
        Me.RadioButton111.Text = "Non fessurata"
        Me.RadioButton111.UseVisualStyleBackColor = True
        Me.GroupBox60.Controls.Add(Me.RadioButton103)
        Me.GroupBox60.Controls.Add(Me.Label135)
        Me.GroupBox60.Controls.Add(Me.TextBox108)
        Me.GroupBox60.Controls.Add(Me.RadioButton104)
        Me.GroupBox60.Controls.Add(Me.RadioButton105)
        Me.GroupBox60.Location = New System.Drawing.Point(304, 132)
        Me.GroupBox60.Name = "GroupBox60"
        Me.GroupBox60.Size = New System.Drawing.Size(292, 97)
        Me.GroupBox60.TabIndex = 96
        Me.GroupBox60.TabStop = False
        Me.GroupBox60.Text = "Rigidezza flessionale ed a taglio - Elementi pilastro"
        Me.RadioButton103.AutoSize = True
        Me.RadioButton103.Location = New System.Drawing.Point(6, 67)
        Me.RadioButton103.Name = "RadioButton103"
        Me.RadioButton103.Size = New System.Drawing.Size(254, 17)
        Me.RadioButton103.TabIndex = 95
        Me.RadioButton103.TabStop = True
        Me.RadioButton103.Text = "Determinata dal legame costitutivo utilizzato"
        Me.RadioButton103.UseVisualStyleBackColor = True
        Me.Label135.AutoSize = True
        Me.Label135.Location = New System.Drawing.Point(256, 46)
        Me.Label135.Name = "Label135"
        Me.Label135.Size = New System.Drawing.Size(16, 13)
        Me.Label135.TabIndex = 94
        Me.Label135.Text = "%"
        Me.TextBox108.Location = New System.Drawing.Point(200, 39)
        Me.TextBox108.Name = "TextBox108"
        Me.TextBox108.Size = New System.Drawing.Size(50, 22)
        Me.TextBox108.TabIndex = 93
        Me.RadioButton104.AutoSize = True
        Me.RadioButton104.Location = New System.Drawing.Point(6, 44)
        Me.RadioButton104.Name = "RadioButton104"
        Me.RadioButton104.Size = New System.Drawing.Size(193, 17)
        Me.RadioButton104.TabIndex = 84
        Me.RadioButton104.TabStop = True
        Me.RadioButton104.Text = "Fessurata con una riduzione del "
        Me.RadioButton104.UseVisualStyleBackColor = True
        Me.RadioButton105.AutoSize = True
        Me.RadioButton105.Location = New System.Drawing.Point(6, 21)
        Me.RadioButton105.Name = "RadioButton105"
        Me.RadioButton105.Size = New System.Drawing.Size(97, 17)
        Me.RadioButton105.TabIndex = 83
        Me.RadioButton105.TabStop = True
        Me.RadioButton105.Text = "Non fessurata"
        Me.RadioButton105.UseVisualStyleBackColor = True
        Me.GroupBox59.Controls.Add(Me.RadioButton102)
        Me.GroupBox59.Controls.Add(Me.Label134)
        Me.GroupBox59.Controls.Add(Me.TextBox103)
        Me.GroupBox59.Controls.Add(Me.RadioButton101)
        Me.GroupBox59.Controls.Add(Me.RadioButton100)
        Me.GroupBox59.Location = New System.Drawing.Point(6, 132)
        Me.GroupBox59.Name = "GroupBox59"
        Me.GroupBox59.Size = New System.Drawing.Size(292, 97)
        Me.GroupBox59.TabIndex = 94
        Me.GroupBox59.TabStop = False
        Me.GroupBox59.Text = "Rigidezza flessionale ed a taglio - Elementi trave"
        Me.RadioButton102.AutoSize = True
        Me.RadioButton102.Location = New System.Drawing.Point(6, 67)
        Me.RadioButton102.Name = "RadioButton102"
        Me.RadioButton102.Size = New System.Drawing.Size(254, 17)
        Me.RadioButton102.TabIndex = 95
        Me.RadioButton102.TabStop = True
        Me.RadioButton102.Text = "Determinata dal legame costitutivo utilizzato"
        Me.RadioButton102.UseVisualStyleBackColor = True
        Me.Label134.AutoSize = True
        Me.Label134.Location = New System.Drawing.Point(256, 46)
        Me.Label134.Name = "Label134"
        Me.Label134.Size = New System.Drawing.Size(16, 13)
        Me.Label134.TabIndex = 94
        Me.Label134.Text = "%"
        Me.TextBox103.Location = New System.Drawing.Point(200, 39)
        Me.TextBox103.Name = "TextBox103"
        Me.TextBox103.Size = New System.Drawing.Size(50, 22)
        Me.TextBox103.TabIndex = 93
        Me.RadioButton101.AutoSize = True
        Me.RadioButton101.Location = New System.Drawing.Point(6, 44)
        Me.RadioButton101.Name = "RadioButton101"
        Me.RadioButton101.Size = New System.Drawing.Size(193, 17)
        Me.RadioButton101.TabIndex = 84
        Me.RadioButton101.TabStop = True
        Me.RadioButton101.Text = "Fessurata con una riduzione del "
        Me.RadioButton101.UseVisualStyleBackColor = True
        Me.RadioButton100.AutoSize = True
        Me.RadioButton100.Location = New System.Drawing.Point(6, 21)
        Me.RadioButton100.Name = "RadioButton100"
        Me.RadioButton100.Size = New System.Drawing.Size(97, 17)
        Me.RadioButton100.TabIndex = 83
        Me.RadioButton100.TabStop = True
        Me.RadioButton100.Text = "Non fessurata"
        Me.RadioButton100.UseVisualStyleBackColor = True
        Me.Label124.AutoSize = True
        Me.Label124.Location = New System.Drawing.Point(549, 94)
        Me.Label124.Name = "Label124"
        Me.Label124.Size = New System.Drawing.Size(16, 13)
        Me.Label124.TabIndex = 93
        Me.Label124.Text = "%"
        Me.Label125.AutoSize = True
        Me.Label125.Location = New System.Drawing.Point(338, 97)
        Me.Label125.Name = "Label125"
        Me.Label125.Size = New System.Drawing.Size(16, 13)
        Me.Label125.TabIndex = 92
        Me.Label125.Text = "%"
        Me.TextBox99.Location = New System.Drawing.Point(493, 91)
        Me.TextBox99.Name = "TextBox99"
        Me.TextBox99.Size = New System.Drawing.Size(50, 22)
        Me.TextBox99.TabIndex = 91
        Me.Label128.AutoSize = True
        Me.Label128.Location = New System.Drawing.Point(423, 95)
        Me.Label128.Name = "Label128"
        Me.Label128.Size = New System.Drawing.Size(64, 13)
        Me.Label128.TabIndex = 90
        Me.Label128.Text = "Direzione Y"
        Me.Label131.AutoSize = True
        Me.Label131.Location = New System.Drawing.Point(211, 97)
        Me.Label131.Name = "Label131"
        Me.Label131.Size = New System.Drawing.Size(65, 13)
        Me.Label131.TabIndex = 89
        Me.Label131.Text = "Direzione X"
        Me.Label133.AutoSize = True
        Me.Label133.Location = New System.Drawing.Point(7, 99)
        Me.Label133.Name = "Label133"
        Me.Label133.Size = New System.Drawing.Size(104, 13)
        Me.Label133.TabIndex = 87
        Me.Label133.Text = "Masse partecipanti"
        Me.TextBox101.Location = New System.Drawing.Point(282, 94)
        Me.TextBox101.Name = "TextBox101"
        Me.TextBox101.Size = New System.Drawing.Size(50, 22)
        Me.TextBox101.TabIndex = 88
        Me.Label123.AutoSize = True
        Me.Label123.Location = New System.Drawing.Point(549, 66)
        Me.Label123.Name = "Label123"
        Me.Label123.Size = New System.Drawing.Size(23, 13)
        Me.Label123.TabIndex = 86
        Me.Label123.Text = "sec"
        Me.Label122.AutoSize = True
        Me.Label122.Location = New System.Drawing.Point(338, 69)
        Me.Label122.Name = "Label122"
        Me.Label122.Size = New System.Drawing.Size(23, 13)
        Me.Label122.TabIndex = 85
        Me.Label122.Text = "sec"
        Me.TextBox98.Location = New System.Drawing.Point(493, 63)
        Me.TextBox98.Name = "TextBox98"
        Me.TextBox98.Size = New System.Drawing.Size(50, 22)
        Me.TextBox98.TabIndex = 84
        Me.RadioButton94.AutoSize = True
        Me.RadioButton94.Location = New System.Drawing.Point(10, 44)
        Me.RadioButton94.Name = "RadioButton94"
        Me.RadioButton94.Size = New System.Drawing.Size(341, 17)
        Me.RadioButton94.TabIndex = 83
        Me.RadioButton94.TabStop = True
        Me.RadioButton94.Text = "Modello tridimensionale con combinazione dei valori massimi"
        Me.RadioButton94.UseVisualStyleBackColor = True
        Me.RadioButton99.AutoSize = True
        Me.RadioButton99.Location = New System.Drawing.Point(10, 21)
        Me.RadioButton99.Name = "RadioButton99"
        Me.RadioButton99.Size = New System.Drawing.Size(564, 17)
        Me.RadioButton99.TabIndex = 82
        Me.RadioButton99.TabStop = True
        Me.RadioButton99.Text = "Due modelli piani separati, uno per ciascuna direzione principale, considerando l'" & _
    "eccentricità accidentale"
        Me.RadioButton99.UseVisualStyleBackColor = True
        Me.Label139.AutoSize = True
        Me.Label139.Location = New System.Drawing.Point(423, 67)
        Me.Label139.Name = "Label139"
        Me.Label139.Size = New System.Drawing.Size(64, 13)
        Me.Label139.TabIndex = 73
        Me.Label139.Text = "Direzione Y"
        Me.Label144.AutoSize = True
        Me.Label144.Location = New System.Drawing.Point(211, 69)
        Me.Label144.Name = "Label144"
        Me.Label144.Size = New System.Drawing.Size(65, 13)
        Me.Label144.TabIndex = 57
        Me.Label144.Text = "Direzione X"
        Me.Label145.AutoSize = True
        Me.Label145.Location = New System.Drawing.Point(7, 71)
        Me.Label145.Name = "Label145"
        Me.Label145.Size = New System.Drawing.Size(115, 13)
        Me.Label145.TabIndex = 55
        Me.Label145.Text = "Periodi fondamentali"
        Me.TextBox117.Location = New System.Drawing.Point(282, 66)
        Me.TextBox117.Name = "TextBox117"
        Me.TextBox117.Size = New System.Drawing.Size(50, 22)
        Me.TextBox117.TabIndex = 56
        Me.GroupBox57.Controls.Add(Me.Label121)
        Me.GroupBox57.Controls.Add(Me.TextBox97)
        Me.GroupBox57.Controls.Add(Me.RadioButton95)
        Me.GroupBox57.Controls.Add(Me.RadioButton96)
        Me.GroupBox57.Controls.Add(Me.RadioButton97)
        Me.GroupBox57.Controls.Add(Me.RadioButton98)
        Me.GroupBox57.Location = New System.Drawing.Point(3, 237)
        Me.GroupBox57.Name = "GroupBox57"
        Me.GroupBox57.Size = New System.Drawing.Size(369, 147)
        Me.GroupBox57.TabIndex = 53
        Me.GroupBox57.TabStop = False
        Me.GroupBox57.Text = "24) Metodo di analisi"
        Me.Label121.AutoSize = True
        Me.Label121.Location = New System.Drawing.Point(8, 116)
        Me.Label121.Name = "Label121"
        Me.Label121.Size = New System.Drawing.Size(129, 13)
        Me.Label121.TabIndex = 88
        Me.Label121.Text = "Fattore di struttura, q ="
        Me.TextBox97.Location = New System.Drawing.Point(143, 113)
        Me.TextBox97.Name = "TextBox97"
        Me.TextBox97.Size = New System.Drawing.Size(49, 22)
        Me.TextBox97.TabIndex = 87
        Me.RadioButton95.AutoSize = True
        Me.RadioButton95.Location = New System.Drawing.Point(6, 90)
        Me.RadioButton95.Name = "RadioButton95"
        Me.RadioButton95.Size = New System.Drawing.Size(170, 17)
        Me.RadioButton95.TabIndex = 41
        Me.RadioButton95.TabStop = True
        Me.RadioButton95.Text = "Analisi dinamica non lineare"
        Me.RadioButton95.UseVisualStyleBackColor = True
        Me.RadioButton96.AutoSize = True
        Me.RadioButton96.Location = New System.Drawing.Point(6, 67)
        Me.RadioButton96.Name = "RadioButton96"
        Me.RadioButton96.Size = New System.Drawing.Size(157, 17)
        Me.RadioButton96.TabIndex = 40
        Me.RadioButton96.TabStop = True
        Me.RadioButton96.Text = "Analisi statica non lineare"
        Me.RadioButton96.UseVisualStyleBackColor = True
        Me.RadioButton97.AutoSize = True
        Me.RadioButton97.Location = New System.Drawing.Point(6, 44)
        Me.RadioButton97.Name = "RadioButton97"
        Me.RadioButton97.Size = New System.Drawing.Size(149, 17)
        Me.RadioButton97.TabIndex = 39
        Me.RadioButton97.TabStop = True
        Me.RadioButton97.Text = "Analisi dinamica modale"
        Me.RadioButton97.UseVisualStyleBackColor = True
        Me.RadioButton98.AutoSize = True
        Me.RadioButton98.Location = New System.Drawing.Point(6, 21)
        Me.RadioButton98.Name = "RadioButton98"
        Me.RadioButton98.Size = New System.Drawing.Size(133, 17)
        Me.RadioButton98.TabIndex = 36
        Me.RadioButton98.TabStop = True
        Me.RadioButton98.Text = "Analisi statica lineare"
        Me.RadioButton98.UseVisualStyleBackColor = True
        Me.GroupBox56.Controls.Add(Me.TextBox35)
        Me.GroupBox56.Controls.Add(Me.DataGridView2)
        Me.GroupBox56.Location = New System.Drawing.Point(3, 14)
        Me.GroupBox56.Name = "GroupBox56"
        Me.GroupBox56.Size = New System.Drawing.Size(990, 217)
        Me.GroupBox56.TabIndex = 52
        Me.GroupBox56.TabStop = False
        Me.GroupBox56.Text = "23) Resistenza dei materiali (valori medi utilizzati nell'analisi)"
        Me.TextBox35.Location = New System.Drawing.Point(917, 22)
        Me.TextBox35.Name = "TextBox35"
        Me.TextBox35.Size = New System.Drawing.Size(65, 22)
        Me.TextBox35.TabIndex = 100
        Me.DataGridView2.AllowUserToAddRows = False
        Me.DataGridView2.AllowUserToDeleteRows = False
        Me.DataGridView2.AllowUserToResizeColumns = False
        Me.DataGridView2.AllowUserToResizeRows = False
        Me.DataGridView2.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridView2.BackgroundColor = System.Drawing.SystemColors.ControlLightLight
        Me.DataGridView2.ColumnHeadersHeight = 30
        Me.DataGridView2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DataGridView2.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn2, Me.DataGridViewCheckBoxColumn1, Me.DataGridViewCheckBoxColumn2, Me.DataGridViewCheckBoxColumn3, Me.DataGridViewCheckBoxColumn4, Me.DataGridViewCheckBoxColumn5, Me.DataGridViewCheckBoxColumn6, Me.Column8, Me.Column9})
        Me.DataGridView2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView2.Location = New System.Drawing.Point(3, 18)
        Me.DataGridView2.Name = "DataGridView2"
        Me.DataGridView2.RowHeadersVisible = False
        Me.DataGridView2.Size = New System.Drawing.Size(984, 196)
        Me.DataGridView2.TabIndex = 36
        Me.DataGridViewTextBoxColumn2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn2.HeaderText = ""
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ReadOnly = True
        Me.DataGridViewTextBoxColumn2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn2.Width = 5
        Me.DataGridViewCheckBoxColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.DataGridViewCheckBoxColumn1.HeaderText = "Cls fondazione"
        Me.DataGridViewCheckBoxColumn1.Name = "DataGridViewCheckBoxColumn1"
        Me.DataGridViewCheckBoxColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewCheckBoxColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewCheckBoxColumn1.Width = 90
        Me.DataGridViewCheckBoxColumn2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.DataGridViewCheckBoxColumn2.HeaderText = "Cls elevazione"
        Me.DataGridViewCheckBoxColumn2.Name = "DataGridViewCheckBoxColumn2"
        Me.DataGridViewCheckBoxColumn2.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewCheckBoxColumn2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewCheckBoxColumn2.Width = 85
        Me.DataGridViewCheckBoxColumn3.HeaderText = "Acciaio in barre"
        Me.DataGridViewCheckBoxColumn3.Name = "DataGridViewCheckBoxColumn3"
        Me.DataGridViewCheckBoxColumn3.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewCheckBoxColumn3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewCheckBoxColumn4.HeaderText = "Acciaio profilati"
        Me.DataGridViewCheckBoxColumn4.Name = "DataGridViewCheckBoxColumn4"
        Me.DataGridViewCheckBoxColumn4.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewCheckBoxColumn4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewCheckBoxColumn5.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.DataGridViewCheckBoxColumn5.HeaderText = "Bulloni chiodi"
        Me.DataGridViewCheckBoxColumn5.Name = "DataGridViewCheckBoxColumn5"
        Me.DataGridViewCheckBoxColumn5.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewCheckBoxColumn5.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewCheckBoxColumn5.Width = 84
        Me.DataGridViewCheckBoxColumn6.HeaderText = "Muratura 1"
        Me.DataGridViewCheckBoxColumn6.Name = "DataGridViewCheckBoxColumn6"
        Me.DataGridViewCheckBoxColumn6.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewCheckBoxColumn6.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column8.HeaderText = "Muratura 2"
        Me.Column8.Name = "Column8"
        Me.Column9.HeaderText = "Altro"
        Me.Column9.Name = "Column9"
        Me.TabPage10.Controls.Add(Me.Button10)
        Me.TabPage10.Controls.Add(Me.CheckBox89)
        Me.TabPage10.Controls.Add(Me.GroupBox67)
        Me.TabPage10.Controls.Add(Me.GroupBox66)
        Me.TabPage10.Controls.Add(Me.GroupBox65)
        Me.TabPage10.Controls.Add(Me.GroupBox64)
        Me.TabPage10.Location = New System.Drawing.Point(4, 22)
        Me.TabPage10.Name = "TabPage10"
        Me.TabPage10.Size = New System.Drawing.Size(1419, 810)
        Me.TabPage10.TabIndex = 9
        Me.TabPage10.Text = "26) - 27) - 28) - 29)"
        Me.TabPage10.UseVisualStyleBackColor = True
        Me.Button10.BackColor = System.Drawing.Color.Transparent
        Me.Button10.BackgroundImage = CType(resources.GetObject("Button10.BackgroundImage"), System.Drawing.Image)
        Me.Button10.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button10.Location = New System.Drawing.Point(1005, 61)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(53, 52)
        Me.Button10.TabIndex = 108
        Me.Button10.UseVisualStyleBackColor = False
        Me.CheckBox89.Appearance = System.Windows.Forms.Appearance.Button
        Me.CheckBox89.Location = New System.Drawing.Point(1005, 17)
        Me.CheckBox89.Name = "CheckBox89"
        Me.CheckBox89.Size = New System.Drawing.Size(87, 38)
        Me.CheckBox89.TabIndex = 107
        Me.CheckBox89.Text = "Parametri personalizzati"
        Me.CheckBox89.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CheckBox89.UseVisualStyleBackColor = True
        Me.GroupBox67.Controls.Add(Me.GroupBox71)
        Me.GroupBox67.Controls.Add(Me.GroupBox70)
        Me.GroupBox67.Controls.Add(Me.GroupBox69)
        Me.GroupBox67.Controls.Add(Me.GroupBox68)
        Me.GroupBox67.Location = New System.Drawing.Point(3, 448)
        Me.GroupBox67.Name = "GroupBox67"
        Me.GroupBox67.Size = New System.Drawing.Size(990, 358)
        Me.GroupBox67.TabIndex = 101
        Me.GroupBox67.TabStop = False
        Me.GroupBox67.Text = "29) Previsione di massima di possibili interventi di miglioramento"
        Me.GroupBox71.Controls.Add(Me.Label182)
        Me.GroupBox71.Controls.Add(Me.TextBox138)
        Me.GroupBox71.Controls.Add(Me.Label183)
        Me.GroupBox71.Controls.Add(Me.Label172)
        Me.GroupBox71.Controls.Add(Me.TextBox137)
        Me.GroupBox71.Controls.Add(Me.Label174)
        Me.GroupBox71.Controls.Add(Me.Label181)
        Me.GroupBox71.Controls.Add(Me.TextBox136)
        Me.GroupBox71.Controls.Add(Me.Label180)
        Me.GroupBox71.Controls.Add(Me.Label179)
        Me.GroupBox71.Controls.Add(Me.Label178)
        Me.GroupBox71.Controls.Add(Me.CheckBox73)
        Me.GroupBox71.Controls.Add(Me.CheckBox74)
        Me.GroupBox71.Controls.Add(Me.CheckBox75)
        Me.GroupBox71.Controls.Add(Me.TextBox130)
        Me.GroupBox71.Controls.Add(Me.Label173)
        Me.GroupBox71.Controls.Add(Me.TextBox131)
        Me.GroupBox71.Controls.Add(Me.TextBox132)
        Me.GroupBox71.Controls.Add(Me.Label175)
        Me.GroupBox71.Controls.Add(Me.TextBox133)
        Me.GroupBox71.Controls.Add(Me.TextBox134)
        Me.GroupBox71.Controls.Add(Me.Label176)
        Me.GroupBox71.Controls.Add(Me.Label177)
        Me.GroupBox71.Controls.Add(Me.TextBox135)
        Me.GroupBox71.Location = New System.Drawing.Point(9, 240)
        Me.GroupBox71.Name = "GroupBox71"
        Me.GroupBox71.Size = New System.Drawing.Size(584, 111)
        Me.GroupBox71.TabIndex = 112
        Me.GroupBox71.TabStop = False
        Me.GroupBox71.Text = "Stima dell'incremento di capacità conseguibile con gli interventi"
        Me.Label182.AutoSize = True
        Me.Label182.Location = New System.Drawing.Point(552, 80)
        Me.Label182.Name = "Label182"
        Me.Label182.Size = New System.Drawing.Size(14, 13)
        Me.Label182.TabIndex = 131
        Me.Label182.Text = "g"
        Me.TextBox138.Location = New System.Drawing.Point(495, 77)
        Me.TextBox138.Name = "TextBox138"
        Me.TextBox138.Size = New System.Drawing.Size(51, 22)
        Me.TextBox138.TabIndex = 130
        Me.Label183.AutoSize = True
        Me.Label183.Location = New System.Drawing.Point(359, 80)
        Me.Label183.Name = "Label183"
        Me.Label183.Size = New System.Drawing.Size(130, 13)
        Me.Label183.TabIndex = 129
        Me.Label183.Text = "g     approssimazione ± "
        Me.Label172.AutoSize = True
        Me.Label172.Location = New System.Drawing.Point(552, 52)
        Me.Label172.Name = "Label172"
        Me.Label172.Size = New System.Drawing.Size(14, 13)
        Me.Label172.TabIndex = 128
        Me.Label172.Text = "g"
        Me.TextBox137.Location = New System.Drawing.Point(495, 49)
        Me.TextBox137.Name = "TextBox137"
        Me.TextBox137.Size = New System.Drawing.Size(51, 22)
        Me.TextBox137.TabIndex = 127
        Me.Label174.AutoSize = True
        Me.Label174.Location = New System.Drawing.Point(359, 52)
        Me.Label174.Name = "Label174"
        Me.Label174.Size = New System.Drawing.Size(130, 13)
        Me.Label174.TabIndex = 126
        Me.Label174.Text = "g     approssimazione ± "
        Me.Label181.AutoSize = True
        Me.Label181.Location = New System.Drawing.Point(552, 24)
        Me.Label181.Name = "Label181"
        Me.Label181.Size = New System.Drawing.Size(14, 13)
        Me.Label181.TabIndex = 125
        Me.Label181.Text = "g"
        Me.TextBox136.Location = New System.Drawing.Point(495, 21)
        Me.TextBox136.Name = "TextBox136"
        Me.TextBox136.Size = New System.Drawing.Size(51, 22)
        Me.TextBox136.TabIndex = 124
        Me.Label180.AutoSize = True
        Me.Label180.Location = New System.Drawing.Point(262, 80)
        Me.Label180.Name = "Label180"
        Me.Label180.Size = New System.Drawing.Size(34, 13)
        Me.Label180.TabIndex = 123
        Me.Label180.Text = "PGA3"
        Me.Label179.AutoSize = True
        Me.Label179.Location = New System.Drawing.Point(262, 52)
        Me.Label179.Name = "Label179"
        Me.Label179.Size = New System.Drawing.Size(34, 13)
        Me.Label179.TabIndex = 122
        Me.Label179.Text = "PGA2"
        Me.Label178.AutoSize = True
        Me.Label178.Location = New System.Drawing.Point(262, 24)
        Me.Label178.Name = "Label178"
        Me.Label178.Size = New System.Drawing.Size(34, 13)
        Me.Label178.TabIndex = 121
        Me.Label178.Text = "PGA1"
        Me.CheckBox73.AutoSize = True
        Me.CheckBox73.Location = New System.Drawing.Point(9, 79)
        Me.CheckBox73.Name = "CheckBox73"
        Me.CheckBox73.Size = New System.Drawing.Size(45, 17)
        Me.CheckBox73.TabIndex = 120
        Me.CheckBox73.Text = "SLD"
        Me.CheckBox73.UseVisualStyleBackColor = True
        Me.CheckBox74.AutoSize = True
        Me.CheckBox74.Location = New System.Drawing.Point(9, 51)
        Me.CheckBox74.Name = "CheckBox74"
        Me.CheckBox74.Size = New System.Drawing.Size(43, 17)
        Me.CheckBox74.TabIndex = 119
        Me.CheckBox74.Text = "SLV"
        Me.CheckBox74.UseVisualStyleBackColor = True
        Me.CheckBox75.AutoSize = True
        Me.CheckBox75.Location = New System.Drawing.Point(9, 23)
        Me.CheckBox75.Name = "CheckBox75"
        Me.CheckBox75.Size = New System.Drawing.Size(44, 17)
        Me.CheckBox75.TabIndex = 118
        Me.CheckBox75.Text = "SLC"
        Me.CheckBox75.UseVisualStyleBackColor = True
        Me.TextBox130.Location = New System.Drawing.Point(208, 77)
        Me.TextBox130.Name = "TextBox130"
        Me.TextBox130.ReadOnly = True
        Me.TextBox130.Size = New System.Drawing.Size(27, 22)
        Me.TextBox130.TabIndex = 117
        Me.TextBox130.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Label173.AutoSize = True
        Me.Label173.Location = New System.Drawing.Point(95, 80)
        Me.Label173.Name = "Label173"
        Me.Label173.Size = New System.Drawing.Size(107, 13)
        Me.Label173.TabIndex = 114
        Me.Label173.Text = "Codice intervento 3"
        Me.TextBox131.Location = New System.Drawing.Point(302, 77)
        Me.TextBox131.Name = "TextBox131"
        Me.TextBox131.Size = New System.Drawing.Size(51, 22)
        Me.TextBox131.TabIndex = 115
        Me.TextBox132.Location = New System.Drawing.Point(208, 49)
        Me.TextBox132.Name = "TextBox132"
        Me.TextBox132.ReadOnly = True
        Me.TextBox132.Size = New System.Drawing.Size(27, 22)
        Me.TextBox132.TabIndex = 113
        Me.TextBox132.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Label175.AutoSize = True
        Me.Label175.Location = New System.Drawing.Point(95, 52)
        Me.Label175.Name = "Label175"
        Me.Label175.Size = New System.Drawing.Size(107, 13)
        Me.Label175.TabIndex = 110
        Me.Label175.Text = "Codice intervento 2"
        Me.TextBox133.Location = New System.Drawing.Point(302, 49)
        Me.TextBox133.Name = "TextBox133"
        Me.TextBox133.Size = New System.Drawing.Size(51, 22)
        Me.TextBox133.TabIndex = 111
        Me.TextBox134.Location = New System.Drawing.Point(208, 21)
        Me.TextBox134.Name = "TextBox134"
        Me.TextBox134.ReadOnly = True
        Me.TextBox134.Size = New System.Drawing.Size(27, 22)
        Me.TextBox134.TabIndex = 109
        Me.TextBox134.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Label176.AutoSize = True
        Me.Label176.Location = New System.Drawing.Point(359, 24)
        Me.Label176.Name = "Label176"
        Me.Label176.Size = New System.Drawing.Size(130, 13)
        Me.Label176.TabIndex = 102
        Me.Label176.Text = "g     approssimazione ± "
        Me.Label177.AutoSize = True
        Me.Label177.Location = New System.Drawing.Point(95, 24)
        Me.Label177.Name = "Label177"
        Me.Label177.Size = New System.Drawing.Size(107, 13)
        Me.Label177.TabIndex = 100
        Me.Label177.Text = "Codice intervento 1"
        Me.TextBox135.Location = New System.Drawing.Point(302, 21)
        Me.TextBox135.Name = "TextBox135"
        Me.TextBox135.Size = New System.Drawing.Size(51, 22)
        Me.TextBox135.TabIndex = 101
        Me.GroupBox70.Controls.Add(Me.TextBox128)
        Me.GroupBox70.Controls.Add(Me.Label168)
        Me.GroupBox70.Controls.Add(Me.Label169)
        Me.GroupBox70.Controls.Add(Me.TextBox129)
        Me.GroupBox70.Controls.Add(Me.TextBox124)
        Me.GroupBox70.Controls.Add(Me.Label166)
        Me.GroupBox70.Controls.Add(Me.Label167)
        Me.GroupBox70.Controls.Add(Me.TextBox125)
        Me.GroupBox70.Controls.Add(Me.TextBox127)
        Me.GroupBox70.Controls.Add(Me.Label170)
        Me.GroupBox70.Controls.Add(Me.Label171)
        Me.GroupBox70.Controls.Add(Me.TextBox126)
        Me.GroupBox70.Location = New System.Drawing.Point(9, 123)
        Me.GroupBox70.Name = "GroupBox70"
        Me.GroupBox70.Size = New System.Drawing.Size(584, 111)
        Me.GroupBox70.TabIndex = 111
        Me.GroupBox70.TabStop = False
        Me.GroupBox70.Text = "Stima dell'estensione degli interventi in relazione alla volumetria totale della s" & _
    "truttura"
        Me.TextBox128.Location = New System.Drawing.Point(119, 77)
        Me.TextBox128.Name = "TextBox128"
        Me.TextBox128.ReadOnly = True
        Me.TextBox128.Size = New System.Drawing.Size(27, 22)
        Me.TextBox128.TabIndex = 117
        Me.TextBox128.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Label168.AutoSize = True
        Me.Label168.Location = New System.Drawing.Point(238, 80)
        Me.Label168.Name = "Label168"
        Me.Label168.Size = New System.Drawing.Size(342, 13)
        Me.Label168.TabIndex = 116
        Me.Label168.Text = "% percentuale volumetrica dell'edificio interessata dall'intervento"
        Me.Label169.AutoSize = True
        Me.Label169.Location = New System.Drawing.Point(6, 80)
        Me.Label169.Name = "Label169"
        Me.Label169.Size = New System.Drawing.Size(107, 13)
        Me.Label169.TabIndex = 114
        Me.Label169.Text = "Codice intervento 3"
        Me.TextBox129.Location = New System.Drawing.Point(181, 77)
        Me.TextBox129.Name = "TextBox129"
        Me.TextBox129.Size = New System.Drawing.Size(51, 22)
        Me.TextBox129.TabIndex = 115
        Me.TextBox124.Location = New System.Drawing.Point(119, 49)
        Me.TextBox124.Name = "TextBox124"
        Me.TextBox124.ReadOnly = True
        Me.TextBox124.Size = New System.Drawing.Size(27, 22)
        Me.TextBox124.TabIndex = 113
        Me.TextBox124.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Label166.AutoSize = True
        Me.Label166.Location = New System.Drawing.Point(238, 52)
        Me.Label166.Name = "Label166"
        Me.Label166.Size = New System.Drawing.Size(342, 13)
        Me.Label166.TabIndex = 112
        Me.Label166.Text = "% percentuale volumetrica dell'edificio interessata dall'intervento"
        Me.Label167.AutoSize = True
        Me.Label167.Location = New System.Drawing.Point(6, 52)
        Me.Label167.Name = "Label167"
        Me.Label167.Size = New System.Drawing.Size(107, 13)
        Me.Label167.TabIndex = 110
        Me.Label167.Text = "Codice intervento 2"
        Me.TextBox125.Location = New System.Drawing.Point(181, 49)
        Me.TextBox125.Name = "TextBox125"
        Me.TextBox125.Size = New System.Drawing.Size(51, 22)
        Me.TextBox125.TabIndex = 111
        Me.TextBox127.Location = New System.Drawing.Point(119, 21)
        Me.TextBox127.Name = "TextBox127"
        Me.TextBox127.ReadOnly = True
        Me.TextBox127.Size = New System.Drawing.Size(27, 22)
        Me.TextBox127.TabIndex = 109
        Me.TextBox127.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Label170.AutoSize = True
        Me.Label170.Location = New System.Drawing.Point(238, 24)
        Me.Label170.Name = "Label170"
        Me.Label170.Size = New System.Drawing.Size(342, 13)
        Me.Label170.TabIndex = 102
        Me.Label170.Text = "% percentuale volumetrica dell'edificio interessata dall'intervento"
        Me.Label171.AutoSize = True
        Me.Label171.Location = New System.Drawing.Point(6, 24)
        Me.Label171.Name = "Label171"
        Me.Label171.Size = New System.Drawing.Size(107, 13)
        Me.Label171.TabIndex = 100
        Me.Label171.Text = "Codice intervento 1"
        Me.TextBox126.Location = New System.Drawing.Point(181, 21)
        Me.TextBox126.Name = "TextBox126"
        Me.TextBox126.Size = New System.Drawing.Size(51, 22)
        Me.TextBox126.TabIndex = 101
        Me.GroupBox69.Controls.Add(Me.Label163)
        Me.GroupBox69.Controls.Add(Me.Label164)
        Me.GroupBox69.Controls.Add(Me.Label165)
        Me.GroupBox69.Controls.Add(Me.Label160)
        Me.GroupBox69.Controls.Add(Me.Label161)
        Me.GroupBox69.Controls.Add(Me.Label162)
        Me.GroupBox69.Controls.Add(Me.Label159)
        Me.GroupBox69.Controls.Add(Me.Label158)
        Me.GroupBox69.Controls.Add(Me.Label157)
        Me.GroupBox69.Controls.Add(Me.TextBox123)
        Me.GroupBox69.Controls.Add(Me.CheckBox65)
        Me.GroupBox69.Controls.Add(Me.TextBox122)
        Me.GroupBox69.Controls.Add(Me.CheckBox64)
        Me.GroupBox69.Controls.Add(Me.CheckBox66)
        Me.GroupBox69.Controls.Add(Me.CheckBox67)
        Me.GroupBox69.Controls.Add(Me.CheckBox68)
        Me.GroupBox69.Controls.Add(Me.CheckBox69)
        Me.GroupBox69.Controls.Add(Me.CheckBox70)
        Me.GroupBox69.Controls.Add(Me.CheckBox71)
        Me.GroupBox69.Controls.Add(Me.CheckBox72)
        Me.GroupBox69.Location = New System.Drawing.Point(400, 21)
        Me.GroupBox69.Name = "GroupBox69"
        Me.GroupBox69.Size = New System.Drawing.Size(584, 96)
        Me.GroupBox69.TabIndex = 8
        Me.GroupBox69.TabStop = False
        Me.GroupBox69.Text = "Interventi migliorativi prevedibili"
        Me.Label163.AutoSize = True
        Me.Label163.Location = New System.Drawing.Point(404, 65)
        Me.Label163.Name = "Label163"
        Me.Label163.Size = New System.Drawing.Size(13, 13)
        Me.Label163.TabIndex = 110
        Me.Label163.Text = "9"
        Me.Label164.AutoSize = True
        Me.Label164.Location = New System.Drawing.Point(404, 42)
        Me.Label164.Name = "Label164"
        Me.Label164.Size = New System.Drawing.Size(13, 13)
        Me.Label164.TabIndex = 109
        Me.Label164.Text = "8"
        Me.Label165.AutoSize = True
        Me.Label165.Location = New System.Drawing.Point(404, 19)
        Me.Label165.Name = "Label165"
        Me.Label165.Size = New System.Drawing.Size(13, 13)
        Me.Label165.TabIndex = 108
        Me.Label165.Text = "7"
        Me.Label160.AutoSize = True
        Me.Label160.Location = New System.Drawing.Point(219, 68)
        Me.Label160.Name = "Label160"
        Me.Label160.Size = New System.Drawing.Size(13, 13)
        Me.Label160.TabIndex = 107
        Me.Label160.Text = "6"
        Me.Label161.AutoSize = True
        Me.Label161.Location = New System.Drawing.Point(219, 45)
        Me.Label161.Name = "Label161"
        Me.Label161.Size = New System.Drawing.Size(13, 13)
        Me.Label161.TabIndex = 106
        Me.Label161.Text = "5"
        Me.Label162.AutoSize = True
        Me.Label162.Location = New System.Drawing.Point(219, 22)
        Me.Label162.Name = "Label162"
        Me.Label162.Size = New System.Drawing.Size(13, 13)
        Me.Label162.TabIndex = 105
        Me.Label162.Text = "4"
        Me.Label159.AutoSize = True
        Me.Label159.Location = New System.Drawing.Point(4, 68)
        Me.Label159.Name = "Label159"
        Me.Label159.Size = New System.Drawing.Size(13, 13)
        Me.Label159.TabIndex = 104
        Me.Label159.Text = "3"
        Me.Label158.AutoSize = True
        Me.Label158.Location = New System.Drawing.Point(4, 45)
        Me.Label158.Name = "Label158"
        Me.Label158.Size = New System.Drawing.Size(13, 13)
        Me.Label158.TabIndex = 103
        Me.Label158.Text = "2"
        Me.Label157.AutoSize = True
        Me.Label157.Location = New System.Drawing.Point(4, 22)
        Me.Label157.Name = "Label157"
        Me.Label157.Size = New System.Drawing.Size(13, 13)
        Me.Label157.TabIndex = 100
        Me.Label157.Text = "1"
        Me.TextBox123.Location = New System.Drawing.Point(479, 36)
        Me.TextBox123.Name = "TextBox123"
        Me.TextBox123.Size = New System.Drawing.Size(98, 22)
        Me.TextBox123.TabIndex = 102
        Me.CheckBox65.AutoSize = True
        Me.CheckBox65.Location = New System.Drawing.Point(423, 41)
        Me.CheckBox65.Name = "CheckBox65"
        Me.CheckBox65.Size = New System.Drawing.Size(50, 17)
        Me.CheckBox65.TabIndex = 101
        Me.CheckBox65.Text = "altro"
        Me.CheckBox65.UseVisualStyleBackColor = True
        Me.TextBox122.Location = New System.Drawing.Point(479, 62)
        Me.TextBox122.Name = "TextBox122"
        Me.TextBox122.Size = New System.Drawing.Size(98, 22)
        Me.TextBox122.TabIndex = 100
        Me.CheckBox64.AutoSize = True
        Me.CheckBox64.Location = New System.Drawing.Point(423, 64)
        Me.CheckBox64.Name = "CheckBox64"
        Me.CheckBox64.Size = New System.Drawing.Size(50, 17)
        Me.CheckBox64.TabIndex = 15
        Me.CheckBox64.Text = "altro"
        Me.CheckBox64.UseVisualStyleBackColor = True
        Me.CheckBox66.AutoSize = True
        Me.CheckBox66.Location = New System.Drawing.Point(423, 18)
        Me.CheckBox66.Name = "CheckBox66"
        Me.CheckBox66.Size = New System.Drawing.Size(126, 17)
        Me.CheckBox66.TabIndex = 13
        Me.CheckBox66.Text = "eliminazione spinte"
        Me.CheckBox66.UseVisualStyleBackColor = True
        Me.CheckBox67.AutoSize = True
        Me.CheckBox67.Location = New System.Drawing.Point(238, 67)
        Me.CheckBox67.Name = "CheckBox67"
        Me.CheckBox67.Size = New System.Drawing.Size(113, 17)
        Me.CheckBox67.TabIndex = 12
        Me.CheckBox67.Text = "solai o coperture"
        Me.CheckBox67.UseVisualStyleBackColor = True
        Me.CheckBox68.AutoSize = True
        Me.CheckBox68.Location = New System.Drawing.Point(238, 44)
        Me.CheckBox68.Name = "CheckBox68"
        Me.CheckBox68.Size = New System.Drawing.Size(139, 17)
        Me.CheckBox68.TabIndex = 11
        Me.CheckBox68.Text = "tiranti, cordoli, catene"
        Me.CheckBox68.UseVisualStyleBackColor = True
        Me.CheckBox69.AutoSize = True
        Me.CheckBox69.Location = New System.Drawing.Point(238, 21)
        Me.CheckBox69.Name = "CheckBox69"
        Me.CheckBox69.Size = New System.Drawing.Size(152, 17)
        Me.CheckBox69.TabIndex = 10
        Me.CheckBox69.Text = "aumento resistenza muri"
        Me.CheckBox69.UseVisualStyleBackColor = True
        Me.CheckBox70.AutoSize = True
        Me.CheckBox70.Location = New System.Drawing.Point(23, 67)
        Me.CheckBox70.Name = "CheckBox70"
        Me.CheckBox70.Size = New System.Drawing.Size(145, 17)
        Me.CheckBox70.TabIndex = 9
        Me.CheckBox70.Text = "nodi/collegamenti telai"
        Me.CheckBox70.UseVisualStyleBackColor = True
        Me.CheckBox71.AutoSize = True
        Me.CheckBox71.Location = New System.Drawing.Point(23, 44)
        Me.CheckBox71.Name = "CheckBox71"
        Me.CheckBox71.Size = New System.Drawing.Size(179, 17)
        Me.CheckBox71.TabIndex = 8
        Me.CheckBox71.Text = "aumento resist./duttil. sezioni"
        Me.CheckBox71.UseVisualStyleBackColor = True
        Me.CheckBox72.AutoSize = True
        Me.CheckBox72.Location = New System.Drawing.Point(23, 21)
        Me.CheckBox72.Name = "CheckBox72"
        Me.CheckBox72.Size = New System.Drawing.Size(147, 17)
        Me.CheckBox72.TabIndex = 7
        Me.CheckBox72.Text = "interventi in fondazioni"
        Me.CheckBox72.UseVisualStyleBackColor = True
        Me.GroupBox68.Controls.Add(Me.TextBox121)
        Me.GroupBox68.Controls.Add(Me.CheckBox61)
        Me.GroupBox68.Controls.Add(Me.CheckBox62)
        Me.GroupBox68.Controls.Add(Me.CheckBox63)
        Me.GroupBox68.Controls.Add(Me.CheckBox58)
        Me.GroupBox68.Controls.Add(Me.CheckBox59)
        Me.GroupBox68.Controls.Add(Me.CheckBox60)
        Me.GroupBox68.Controls.Add(Me.CheckBox55)
        Me.GroupBox68.Controls.Add(Me.CheckBox56)
        Me.GroupBox68.Controls.Add(Me.CheckBox57)
        Me.GroupBox68.Location = New System.Drawing.Point(9, 21)
        Me.GroupBox68.Name = "GroupBox68"
        Me.GroupBox68.Size = New System.Drawing.Size(385, 96)
        Me.GroupBox68.TabIndex = 7
        Me.GroupBox68.TabStop = False
        Me.GroupBox68.Text = "Criticità che condizionano maggiormente la capacità"
        Me.TextBox121.Location = New System.Drawing.Point(278, 62)
        Me.TextBox121.Name = "TextBox121"
        Me.TextBox121.Size = New System.Drawing.Size(98, 22)
        Me.TextBox121.TabIndex = 100
        Me.CheckBox61.AutoSize = True
        Me.CheckBox61.Location = New System.Drawing.Point(222, 67)
        Me.CheckBox61.Name = "CheckBox61"
        Me.CheckBox61.Size = New System.Drawing.Size(50, 17)
        Me.CheckBox61.TabIndex = 15
        Me.CheckBox61.Text = "altro"
        Me.CheckBox61.UseVisualStyleBackColor = True
        Me.CheckBox62.AutoSize = True
        Me.CheckBox62.Location = New System.Drawing.Point(222, 44)
        Me.CheckBox62.Name = "CheckBox62"
        Me.CheckBox62.Size = New System.Drawing.Size(51, 17)
        Me.CheckBox62.TabIndex = 14
        Me.CheckBox62.Text = "scale"
        Me.CheckBox62.UseVisualStyleBackColor = True
        Me.CheckBox63.AutoSize = True
        Me.CheckBox63.Location = New System.Drawing.Point(222, 21)
        Me.CheckBox63.Name = "CheckBox63"
        Me.CheckBox63.Size = New System.Drawing.Size(76, 17)
        Me.CheckBox63.TabIndex = 13
        Me.CheckBox63.Text = "coperture"
        Me.CheckBox63.UseVisualStyleBackColor = True
        Me.CheckBox58.AutoSize = True
        Me.CheckBox58.Location = New System.Drawing.Point(113, 67)
        Me.CheckBox58.Name = "CheckBox58"
        Me.CheckBox58.Size = New System.Drawing.Size(50, 17)
        Me.CheckBox58.TabIndex = 12
        Me.CheckBox58.Text = "solai"
        Me.CheckBox58.UseVisualStyleBackColor = True
        Me.CheckBox59.AutoSize = True
        Me.CheckBox59.Location = New System.Drawing.Point(113, 44)
        Me.CheckBox59.Name = "CheckBox59"
        Me.CheckBox59.Size = New System.Drawing.Size(73, 17)
        Me.CheckBox59.TabIndex = 11
        Me.CheckBox59.Text = "murature"
        Me.CheckBox59.UseVisualStyleBackColor = True
        Me.CheckBox60.AutoSize = True
        Me.CheckBox60.Location = New System.Drawing.Point(113, 21)
        Me.CheckBox60.Name = "CheckBox60"
        Me.CheckBox60.Size = New System.Drawing.Size(48, 17)
        Me.CheckBox60.TabIndex = 10
        Me.CheckBox60.Text = "setti"
        Me.CheckBox60.UseVisualStyleBackColor = True
        Me.CheckBox55.AutoSize = True
        Me.CheckBox55.Location = New System.Drawing.Point(6, 67)
        Me.CheckBox55.Name = "CheckBox55"
        Me.CheckBox55.Size = New System.Drawing.Size(61, 17)
        Me.CheckBox55.TabIndex = 9
        Me.CheckBox55.Text = "pilastri"
        Me.CheckBox55.UseVisualStyleBackColor = True
        Me.CheckBox56.AutoSize = True
        Me.CheckBox56.Location = New System.Drawing.Point(6, 44)
        Me.CheckBox56.Name = "CheckBox56"
        Me.CheckBox56.Size = New System.Drawing.Size(48, 17)
        Me.CheckBox56.TabIndex = 8
        Me.CheckBox56.Text = "travi"
        Me.CheckBox56.UseVisualStyleBackColor = True
        Me.CheckBox57.AutoSize = True
        Me.CheckBox57.Location = New System.Drawing.Point(6, 21)
        Me.CheckBox57.Name = "CheckBox57"
        Me.CheckBox57.Size = New System.Drawing.Size(82, 17)
        Me.CheckBox57.TabIndex = 7
        Me.CheckBox57.Text = "fondazioni"
        Me.CheckBox57.UseVisualStyleBackColor = True
        Me.GroupBox66.Controls.Add(Me.Label218)
        Me.GroupBox66.Controls.Add(Me.Label217)
        Me.GroupBox66.Controls.Add(Me.Label216)
        Me.GroupBox66.Controls.Add(Me.Label215)
        Me.GroupBox66.Controls.Add(Me.Label211)
        Me.GroupBox66.Controls.Add(Me.TextBox152)
        Me.GroupBox66.Controls.Add(Me.Label212)
        Me.GroupBox66.Controls.Add(Me.TextBox153)
        Me.GroupBox66.Controls.Add(Me.Label213)
        Me.GroupBox66.Controls.Add(Me.TextBox154)
        Me.GroupBox66.Controls.Add(Me.Label214)
        Me.GroupBox66.Controls.Add(Me.TextBox155)
        Me.GroupBox66.Controls.Add(Me.Label209)
        Me.GroupBox66.Controls.Add(Me.Label210)
        Me.GroupBox66.Controls.Add(Me.TextBox151)
        Me.GroupBox66.Controls.Add(Me.Label152)
        Me.GroupBox66.Controls.Add(Me.Label153)
        Me.GroupBox66.Controls.Add(Me.TextBox118)
        Me.GroupBox66.Controls.Add(Me.Label150)
        Me.GroupBox66.Controls.Add(Me.Label151)
        Me.GroupBox66.Controls.Add(Me.TextBox116)
        Me.GroupBox66.Controls.Add(Me.Label155)
        Me.GroupBox66.Controls.Add(Me.Label156)
        Me.GroupBox66.Controls.Add(Me.TextBox119)
        Me.GroupBox66.Location = New System.Drawing.Point(492, 301)
        Me.GroupBox66.Name = "GroupBox66"
        Me.GroupBox66.Size = New System.Drawing.Size(501, 141)
        Me.GroupBox66.TabIndex = 100
        Me.GroupBox66.TabStop = False

    End Sub


End Class
