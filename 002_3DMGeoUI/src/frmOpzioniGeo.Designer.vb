<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOpzioniGeo
    Inherits ThemeManagementUI.FormBase

    'Form overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOpzioniGeo))
        Me.ButtonAccetta = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.TabControl1 = New ThemeManagementUI.CustomTabControl(Me.components)
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.cbCD_SLUgeoB = New System.Windows.Forms.CheckBox()
        Me.cbCND_SLUgeoB = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cbCD_SLUgeoA_seismic = New System.Windows.Forms.CheckBox()
        Me.cbCND_SLUgeoA_seismic = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cbCD_SLUgeoA = New System.Windows.Forms.CheckBox()
        Me.cbCND_SLUgeoA = New System.Windows.Forms.CheckBox()
        Me.ComboBoxTeoria = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cbApproccio = New System.Windows.Forms.ComboBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.ucSizeMesh = New _3DMCore.UnitsControl()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.CheckBoxCD_SLE = New System.Windows.Forms.CheckBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.ucTempoCD = New _3DMCore.UnitsControl()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cbCedCD = New System.Windows.Forms.ComboBox()
        Me.CheckBoxCD_CND_SLE = New System.Windows.Forms.CheckBox()
        Me.CheckBoxCND_SLE = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cbCedCND = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TabControl1.SuspendLayout
        Me.TabPage1.SuspendLayout
        Me.GroupBox3.SuspendLayout
        Me.GroupBox1.SuspendLayout
        Me.TabPage2.SuspendLayout
        Me.GroupBox4.SuspendLayout
        Me.GroupBox2.SuspendLayout
        Me.SuspendLayout
        '
        'ButtonAccetta
        '
        Me.ButtonAccetta.Location = New System.Drawing.Point(385, 472)
        Me.ButtonAccetta.Name = "ButtonAccetta"
        Me.ButtonAccetta.Size = New System.Drawing.Size(221, 41)
        Me.ButtonAccetta.TabIndex = 6
        Me.ButtonAccetta.Text = "Accetta e chiudi"
        Me.ButtonAccetta.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ButtonAccetta.UseVisualStyleBackColor = true
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(102, 472)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(221, 41)
        Me.Button2.TabIndex = 8
        Me.Button2.Text = "Annulla e chiudi"
        Me.Button2.UseVisualStyleBackColor = true
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.TabControl1.ForegroundColor = System.Drawing.Color.Black
        Me.TabControl1.ItemSize = New System.Drawing.Size(150, 24)
        Me.TabControl1.Location = New System.Drawing.Point(24, 12)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedForegroundColor = System.Drawing.Color.Black
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(661, 448)
        Me.TabControl1.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.TabControl1.TabIndex = 7
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.White
        Me.TabPage1.Controls.Add(Me.Button1)
        Me.TabPage1.Controls.Add(Me.GroupBox3)
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Controls.Add(Me.Label8)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.cbApproccio)
        Me.TabPage1.Location = New System.Drawing.Point(4, 28)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(653, 416)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Verifiche agli stati limite ultimi (SLU)"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(462, 60)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(156, 38)
        Me.Button1.TabIndex = 5
        Me.Button1.Text = "Opzioni avanzate"
        Me.Button1.UseVisualStyleBackColor = true
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.cbCD_SLUgeoB)
        Me.GroupBox3.Controls.Add(Me.cbCND_SLUgeoB)
        Me.GroupBox3.Location = New System.Drawing.Point(20, 316)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(598, 91)
        Me.GroupBox3.TabIndex = 4
        Me.GroupBox3.TabStop = false
        Me.GroupBox3.Text = "Verifica per scorrimento sul piano di fondazione (SLU.GEO.B)"
        '
        'cbCD_SLUgeoB
        '
        Me.cbCD_SLUgeoB.AutoSize = true
        Me.cbCD_SLUgeoB.Location = New System.Drawing.Point(16, 28)
        Me.cbCD_SLUgeoB.Name = "cbCD_SLUgeoB"
        Me.cbCD_SLUgeoB.Size = New System.Drawing.Size(332, 17)
        Me.cbCD_SLUgeoB.TabIndex = 3
        Me.cbCD_SLUgeoB.Text = "Esegue le verifiche statiche e sismiche in condizioni drenate"
        Me.cbCD_SLUgeoB.UseVisualStyleBackColor = true
        '
        'cbCND_SLUgeoB
        '
        Me.cbCND_SLUgeoB.AutoSize = true
        Me.cbCND_SLUgeoB.Location = New System.Drawing.Point(16, 53)
        Me.cbCND_SLUgeoB.Name = "cbCND_SLUgeoB"
        Me.cbCND_SLUgeoB.Size = New System.Drawing.Size(356, 17)
        Me.cbCND_SLUgeoB.TabIndex = 3
        Me.cbCND_SLUgeoB.Text = "Esegue le verifiche statiche e sismiche in condizioni non drenate"
        Me.cbCND_SLUgeoB.UseVisualStyleBackColor = true
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cbCD_SLUgeoA_seismic)
        Me.GroupBox1.Controls.Add(Me.cbCND_SLUgeoA_seismic)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.cbCD_SLUgeoA)
        Me.GroupBox1.Controls.Add(Me.cbCND_SLUgeoA)
        Me.GroupBox1.Controls.Add(Me.ComboBoxTeoria)
        Me.GroupBox1.Location = New System.Drawing.Point(20, 121)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(598, 189)
        Me.GroupBox1.TabIndex = 4
        Me.GroupBox1.TabStop = false
        Me.GroupBox1.Text = "Verifica della capacità portante del terreno di fondazione (SLU.GEO.A)"
        '
        'cbCD_SLUgeoA_seismic
        '
        Me.cbCD_SLUgeoA_seismic.AutoSize = true
        Me.cbCD_SLUgeoA_seismic.Location = New System.Drawing.Point(16, 74)
        Me.cbCD_SLUgeoA_seismic.Name = "cbCD_SLUgeoA_seismic"
        Me.cbCD_SLUgeoA_seismic.Size = New System.Drawing.Size(280, 17)
        Me.cbCD_SLUgeoA_seismic.TabIndex = 5
        Me.cbCD_SLUgeoA_seismic.Text = "Esegue le verifiche sismiche in condizioni drenate"
        Me.cbCD_SLUgeoA_seismic.UseVisualStyleBackColor = true
        '
        'cbCND_SLUgeoA_seismic
        '
        Me.cbCND_SLUgeoA_seismic.AutoSize = true
        Me.cbCND_SLUgeoA_seismic.Location = New System.Drawing.Point(16, 101)
        Me.cbCND_SLUgeoA_seismic.Name = "cbCND_SLUgeoA_seismic"
        Me.cbCND_SLUgeoA_seismic.Size = New System.Drawing.Size(304, 17)
        Me.cbCND_SLUgeoA_seismic.TabIndex = 4
        Me.cbCND_SLUgeoA_seismic.Text = "Esegue le verifiche sismiche in condizioni non drenate"
        Me.cbCND_SLUgeoA_seismic.UseVisualStyleBackColor = true
        '
        'Label3
        '
        Me.Label3.AutoSize = true
        Me.Label3.Location = New System.Drawing.Point(13, 126)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(499, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Metodo di calcolo adottato per la verifica della capacità portante in condizioni "& _ 
    "sismiche drenate"
        '
        'cbCD_SLUgeoA
        '
        Me.cbCD_SLUgeoA.AutoSize = true
        Me.cbCD_SLUgeoA.Location = New System.Drawing.Point(16, 24)
        Me.cbCD_SLUgeoA.Name = "cbCD_SLUgeoA"
        Me.cbCD_SLUgeoA.Size = New System.Drawing.Size(277, 17)
        Me.cbCD_SLUgeoA.TabIndex = 3
        Me.cbCD_SLUgeoA.Text = "Esegue le verifiche statiche in condizioni drenate"
        Me.cbCD_SLUgeoA.UseVisualStyleBackColor = true
        '
        'cbCND_SLUgeoA
        '
        Me.cbCND_SLUgeoA.AutoSize = true
        Me.cbCND_SLUgeoA.Location = New System.Drawing.Point(16, 49)
        Me.cbCND_SLUgeoA.Name = "cbCND_SLUgeoA"
        Me.cbCND_SLUgeoA.Size = New System.Drawing.Size(301, 17)
        Me.cbCND_SLUgeoA.TabIndex = 3
        Me.cbCND_SLUgeoA.Text = "Esegue le verifiche statiche in condizioni non drenate"
        Me.cbCND_SLUgeoA.UseVisualStyleBackColor = true
        '
        'ComboBoxTeoria
        '
        Me.ComboBoxTeoria.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxTeoria.FormattingEnabled = true
        Me.ComboBoxTeoria.Items.AddRange(New Object() {"Primo metodo di Paolucci e Pecker (1997)", "Secondo metodo di Paolucci e Pecker (1997) ", "Cascone, Carfì, Maugeri, Motta (2004)", "Eurocodice 8 (UNI EN 1998-5:2005)"})
        Me.ComboBoxTeoria.Location = New System.Drawing.Point(16, 151)
        Me.ComboBoxTeoria.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ComboBoxTeoria.Name = "ComboBoxTeoria"
        Me.ComboBoxTeoria.Size = New System.Drawing.Size(558, 21)
        Me.ComboBoxTeoria.TabIndex = 2
        '
        'Label8
        '
        Me.Label8.AutoSize = true
        Me.Label8.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192,Byte),Integer), CType(CType(64,Byte),Integer), CType(CType(0,Byte),Integer))
        Me.Label8.Location = New System.Drawing.Point(17, 18)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(584, 17)
        Me.Label8.TabIndex = 2
        Me.Label8.Text = "In questa scheda è possibile impostare le opzioni relative alla verifiche agli sta"& _ 
    "ti limite ultimi"
        '
        'Label4
        '
        Me.Label4.AutoSize = true
        Me.Label4.Location = New System.Drawing.Point(17, 73)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(233, 13)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Approccio di verifica (cfr. NTC 2008, § 6.2.3.1)"
        '
        'cbApproccio
        '
        Me.cbApproccio.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbApproccio.FormattingEnabled = true
        Me.cbApproccio.Items.AddRange(New Object() {"1", "2"})
        Me.cbApproccio.Location = New System.Drawing.Point(317, 69)
        Me.cbApproccio.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.cbApproccio.Name = "cbApproccio"
        Me.cbApproccio.Size = New System.Drawing.Size(139, 21)
        Me.cbApproccio.TabIndex = 1
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.FromArgb(CType(CType(246,Byte),Integer), CType(CType(248,Byte),Integer), CType(CType(252,Byte),Integer))
        Me.TabPage2.Controls.Add(Me.ucSizeMesh)
        Me.TabPage2.Controls.Add(Me.Label6)
        Me.TabPage2.Controls.Add(Me.Label9)
        Me.TabPage2.Controls.Add(Me.CheckBoxCD_SLE)
        Me.TabPage2.Controls.Add(Me.GroupBox4)
        Me.TabPage2.Controls.Add(Me.CheckBoxCD_CND_SLE)
        Me.TabPage2.Controls.Add(Me.CheckBoxCND_SLE)
        Me.TabPage2.Controls.Add(Me.GroupBox2)
        Me.TabPage2.Location = New System.Drawing.Point(4, 28)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(653, 416)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Verifiche agli stati limite di esercizio (SLE)"
        '
        'ucSizeMesh
        '
        Me.ucSizeMesh.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucSizeMesh.BackColor = System.Drawing.Color.Transparent
        Me.ucSizeMesh.Location = New System.Drawing.Point(413, 167)
        Me.ucSizeMesh.Margin = New System.Windows.Forms.Padding(0)
        Me.ucSizeMesh.Name = "ucSizeMesh"
        Me.ucSizeMesh.Size = New System.Drawing.Size(176, 24)
        Me.ucSizeMesh.TabIndex = 5
        '
        'Label6
        '
        Me.Label6.AutoSize = true
        Me.Label6.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192,Byte),Integer), CType(CType(64,Byte),Integer), CType(CType(0,Byte),Integer))
        Me.Label6.Location = New System.Drawing.Point(19, 16)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(587, 34)
        Me.Label6.TabIndex = 9
        Me.Label6.Text = "In questa scheda è possibile impostare le opzioni relative alla verifica dei cedim"& _ 
    "enti agli stati " &Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10) &"limite di ese"& _ 
    "rcizio in condizioni non sismiche"
        '
        'Label9
        '
        Me.Label9.AutoSize = true
        Me.Label9.Location = New System.Drawing.Point(39, 171)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(314, 13)
        Me.Label9.TabIndex = 2
        Me.Label9.Text = "Discretizza la stratigrafia in strati di spessore massimo pari a"
        '
        'CheckBoxCD_SLE
        '
        Me.CheckBoxCD_SLE.AutoSize = true
        Me.CheckBoxCD_SLE.Location = New System.Drawing.Point(21, 64)
        Me.CheckBoxCD_SLE.Name = "CheckBoxCD_SLE"
        Me.CheckBoxCD_SLE.Size = New System.Drawing.Size(397, 17)
        Me.CheckBoxCD_SLE.TabIndex = 3
        Me.CheckBoxCD_SLE.Text = "Esegue le verifiche per le stratigrafie composte da terreni a grana grossa"
        Me.CheckBoxCD_SLE.UseVisualStyleBackColor = true
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.ucTempoCD)
        Me.GroupBox4.Controls.Add(Me.Label5)
        Me.GroupBox4.Controls.Add(Me.Label1)
        Me.GroupBox4.Controls.Add(Me.cbCedCD)
        Me.GroupBox4.Location = New System.Drawing.Point(22, 205)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(603, 103)
        Me.GroupBox4.TabIndex = 8
        Me.GroupBox4.TabStop = false
        Me.GroupBox4.Text = "Opzioni avanzate per il calcolo dei cedimenti delle stratigrafie composte da terre"& _ 
    "ni a grana grossa"
        '
        'ucTempoCD
        '
        Me.ucTempoCD.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucTempoCD.BackColor = System.Drawing.Color.Transparent
        Me.ucTempoCD.Location = New System.Drawing.Point(391, 61)
        Me.ucTempoCD.Margin = New System.Windows.Forms.Padding(0)
        Me.ucTempoCD.Name = "ucTempoCD"
        Me.ucTempoCD.Size = New System.Drawing.Size(176, 24)
        Me.ucTempoCD.TabIndex = 5
        '
        'Label5
        '
        Me.Label5.AutoSize = true
        Me.Label5.Location = New System.Drawing.Point(17, 57)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(310, 26)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "Tempo, espresso in anni dopo il termine della costruzione, "&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"  in"& _ 
    " corrispondenza del quale si calcolano i cedimenti"
        '
        'Label1
        '
        Me.Label1.AutoSize = true
        Me.Label1.Location = New System.Drawing.Point(17, 28)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(150, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Metodo di calcolo utilizzato"
        '
        'cbCedCD
        '
        Me.cbCedCD.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbCedCD.FormattingEnabled = true
        Me.cbCedCD.Items.AddRange(New Object() {"Metodo di Schmertmann", "Metodo di Burland e Burbidge"})
        Me.cbCedCD.Location = New System.Drawing.Point(332, 25)
        Me.cbCedCD.Name = "cbCedCD"
        Me.cbCedCD.Size = New System.Drawing.Size(249, 21)
        Me.cbCedCD.TabIndex = 3
        '
        'CheckBoxCD_CND_SLE
        '
        Me.CheckBoxCD_CND_SLE.AutoSize = true
        Me.CheckBoxCD_CND_SLE.Location = New System.Drawing.Point(21, 119)
        Me.CheckBoxCD_CND_SLE.Name = "CheckBoxCD_CND_SLE"
        Me.CheckBoxCD_CND_SLE.Size = New System.Drawing.Size(474, 30)
        Me.CheckBoxCD_CND_SLE.TabIndex = 3
        Me.CheckBoxCD_CND_SLE.Text = "Esegue le verifiche per le stratigrafie composte da terreni a grana fine e a gran"& _ 
    "a grossa "&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"(applicando i metodi per" &Global.Microsoft.VisualBasic.ChrW(32)&"le strati"& _ 
    "grafie composte da terreni a grana fine)"
        Me.CheckBoxCD_CND_SLE.UseVisualStyleBackColor = true
        '
        'CheckBoxCND_SLE
        '
        Me.CheckBoxCND_SLE.AutoSize = true
        Me.CheckBoxCND_SLE.Location = New System.Drawing.Point(21, 94)
        Me.CheckBoxCND_SLE.Name = "CheckBoxCND_SLE"
        Me.CheckBoxCND_SLE.Size = New System.Drawing.Size(383, 17)
        Me.CheckBoxCND_SLE.TabIndex = 3
        Me.CheckBoxCND_SLE.Text = "Esegue le verifiche per le stratigrafie composte da terreni a grana fine"
        Me.CheckBoxCND_SLE.UseVisualStyleBackColor = true
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.cbCedCND)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Location = New System.Drawing.Point(21, 316)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(603, 92)
        Me.GroupBox2.TabIndex = 7
        Me.GroupBox2.TabStop = false
        Me.GroupBox2.Text = "Opzioni avanzate per il calcolo dei cedimenti delle stratigrafie composte da terre"& _ 
    "ni a grana fine"
        '
        'Label7
        '
        Me.Label7.AutoSize = true
        Me.Label7.Location = New System.Drawing.Point(17, 57)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(253, 13)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "I cedimenti sono calcolati a fine consolidazione."
        '
        'cbCedCND
        '
        Me.cbCedCND.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbCedCND.FormattingEnabled = true
        Me.cbCedCND.Items.AddRange(New Object() {"Metodo edometrico", "Metodo di Skempton e Bjerrum", "Metodo di Padfield e Sharrock"})
        Me.cbCedCND.Location = New System.Drawing.Point(332, 28)
        Me.cbCedCND.Name = "cbCedCND"
        Me.cbCedCND.Size = New System.Drawing.Size(249, 21)
        Me.cbCedCND.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.AutoSize = true
        Me.Label2.Location = New System.Drawing.Point(17, 31)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(150, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Metodo di calcolo utilizzato"
        '
        'frmOpzioniGeo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(709, 525)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.ButtonAccetta)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"),System.Drawing.Icon)
        Me.Name = "frmOpzioniGeo"
        Me.Text = "Opzioni di calcolo geotecniche - 3DMgeo"
        Me.TabControl1.ResumeLayout(false)
        Me.TabPage1.ResumeLayout(false)
        Me.TabPage1.PerformLayout
        Me.GroupBox3.ResumeLayout(false)
        Me.GroupBox3.PerformLayout
        Me.GroupBox1.ResumeLayout(false)
        Me.GroupBox1.PerformLayout
        Me.TabPage2.ResumeLayout(false)
        Me.TabPage2.PerformLayout
        Me.GroupBox4.ResumeLayout(false)
        Me.GroupBox4.PerformLayout
        Me.GroupBox2.ResumeLayout(false)
        Me.GroupBox2.PerformLayout
        Me.ResumeLayout(false)

End Sub
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cbCedCD As System.Windows.Forms.ComboBox
    Friend WithEvents cbCedCND As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxTeoria As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ButtonAccetta As System.Windows.Forms.Button
    Friend WithEvents cbApproccio As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cbCND_SLUgeoA As System.Windows.Forms.CheckBox
    Friend WithEvents cbCD_SLUgeoA As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxCND_SLE As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxCD_SLE As System.Windows.Forms.CheckBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ucTempoCD As _3DMCore.UnitsControl
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents CheckBoxCD_CND_SLE As System.Windows.Forms.CheckBox
    Friend WithEvents ucSizeMesh As _3DMCore.UnitsControl
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents cbCD_SLUgeoB As System.Windows.Forms.CheckBox
    Friend WithEvents cbCND_SLUgeoB As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Button1 As Button
    Friend WithEvents Button2 As Button
    Friend WithEvents cbCD_SLUgeoA_seismic As CheckBox
    Friend WithEvents cbCND_SLUgeoA_seismic As CheckBox
    Friend WithEvents TabControl1 As ThemeManagementUI.CustomTabControl
End Class
