<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOpzioniGeoSismiche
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
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOpzioniGeoSismiche))
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.rbMinDomandaCapacita = New System.Windows.Forms.RadioButton()
        Me.rbCapacita = New System.Windows.Forms.RadioButton()
        Me.rbDomanda = New System.Windows.Forms.RadioButton()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.CheckBoxRiduciDimensioniNonSeismic = New System.Windows.Forms.CheckBox()
        Me.TabControl1 = New ThemeManagementUI.CustomTabControl(Me.components)
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.CheckBoxInclinazionePianoPosaNonSeismic = New System.Windows.Forms.CheckBox()
        Me.CheckBoxInclinazionePianoCampagnaNonSeismic = New System.Windows.Forms.CheckBox()
        Me.CheckBoxInclinazioneCaricoNonSeismic = New System.Windows.Forms.CheckBox()
        Me.CheckBoxProfonditaPianoPosaNonSeismic = New System.Windows.Forms.CheckBox()
        Me.CheckBoxFormaNonSeismic = New System.Windows.Forms.CheckBox()
        Me.CheckBoxPunzonamentoNonSeismic = New System.Windows.Forms.CheckBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.CheckBoxInerzialeSeismic = New System.Windows.Forms.CheckBox()
        Me.CheckBoxCinematicoSeismic = New System.Windows.Forms.CheckBox()
        Me.CheckBoxInclinazionePianoPosaSeismic = New System.Windows.Forms.CheckBox()
        Me.CheckBoxInclinazionePianoCampagnaSeismic = New System.Windows.Forms.CheckBox()
        Me.CheckBoxInclinazioneCaricoSeismic = New System.Windows.Forms.CheckBox()
        Me.CheckBoxProfonditaPianoPosaSeismic = New System.Windows.Forms.CheckBox()
        Me.CheckBoxFormaSeismic = New System.Windows.Forms.CheckBox()
        Me.CheckBoxPunzonamentoSeismic = New System.Windows.Forms.CheckBox()
        Me.CheckBoxRiduciDimensioniSeismic = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox5.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.rbMinDomandaCapacita)
        Me.GroupBox5.Controls.Add(Me.rbCapacita)
        Me.GroupBox5.Controls.Add(Me.rbDomanda)
        Me.GroupBox5.Location = New System.Drawing.Point(15, 12)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(625, 148)
        Me.GroupBox5.TabIndex = 6
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Selezione del passo di carico per le verifiche in condizioni sismiche"
        '
        'rbMinDomandaCapacita
        '
        Me.rbMinDomandaCapacita.AutoSize = True
        Me.rbMinDomandaCapacita.Checked = True
        Me.rbMinDomandaCapacita.Location = New System.Drawing.Point(19, 23)
        Me.rbMinDomandaCapacita.Name = "rbMinDomandaCapacita"
        Me.rbMinDomandaCapacita.Size = New System.Drawing.Size(550, 30)
        Me.rbMinDomandaCapacita.TabIndex = 4
        Me.rbMinDomandaCapacita.TabStop = True
        Me.rbMinDomandaCapacita.Text = "Esegue la verifica in corrispondenza del passo dell'analisi in cui lo spostamento " &
    "del punto di controllo" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "è minimo tra quello relativo alla richiesta e " &
    "quello relativo alla capacità"
        Me.rbMinDomandaCapacita.UseVisualStyleBackColor = True
        '
        'rbCapacita
        '
        Me.rbCapacita.AutoSize = True
        Me.rbCapacita.Location = New System.Drawing.Point(19, 98)
        Me.rbCapacita.Name = "rbCapacita"
        Me.rbCapacita.Size = New System.Drawing.Size(553, 30)
        Me.rbCapacita.TabIndex = 4
        Me.rbCapacita.Text = "Esegue la verifica in corrispondenza del passo dell'analisi in cui lo spostamento " &
    "del punto di controllo " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "è pari a quello relativo alla capacità"
        Me.rbCapacita.UseVisualStyleBackColor = True
        '
        'rbDomanda
        '
        Me.rbDomanda.AutoSize = True
        Me.rbDomanda.Location = New System.Drawing.Point(19, 60)
        Me.rbDomanda.Name = "rbDomanda"
        Me.rbDomanda.Size = New System.Drawing.Size(553, 30)
        Me.rbDomanda.TabIndex = 4
        Me.rbDomanda.Text = "Esegue la verifica in corrispondenza del passo dell'analisi in cui lo spostamento " &
    "del punto di controllo " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "è pari a quello relativo alla richiesta"
        Me.rbDomanda.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(124, 451)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(179, 23)
        Me.Button1.TabIndex = 7
        Me.Button1.Text = "Annulla e chiudi"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(361, 451)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(179, 23)
        Me.Button2.TabIndex = 7
        Me.Button2.Text = "Accetta e chiudi"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'CheckBoxRiduciDimensioniNonSeismic
        '
        Me.CheckBoxRiduciDimensioniNonSeismic.Location = New System.Drawing.Point(6, 6)
        Me.CheckBoxRiduciDimensioniNonSeismic.Name = "CheckBoxRiduciDimensioniNonSeismic"
        Me.CheckBoxRiduciDimensioniNonSeismic.Size = New System.Drawing.Size(560, 17)
        Me.CheckBoxRiduciDimensioniNonSeismic.TabIndex = 8
        Me.CheckBoxRiduciDimensioniNonSeismic.Text = "Riduci i valori di calcolo delle dimensioni della fondazione per effetto dell'eccen" &
    "tricità del carico"
        Me.CheckBoxRiduciDimensioniNonSeismic.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.ForegroundColor = System.Drawing.Color.Black
        Me.TabControl1.ItemSize = New System.Drawing.Size(150, 30)
        Me.TabControl1.Location = New System.Drawing.Point(19, 21)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedForegroundColor = System.Drawing.Color.Black
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(580, 243)
        Me.TabControl1.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.TabControl1.TabIndex = 9
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.White
        Me.TabPage1.Controls.Add(Me.CheckBoxInclinazionePianoPosaNonSeismic)
        Me.TabPage1.Controls.Add(Me.CheckBoxInclinazionePianoCampagnaNonSeismic)
        Me.TabPage1.Controls.Add(Me.CheckBoxInclinazioneCaricoNonSeismic)
        Me.TabPage1.Controls.Add(Me.CheckBoxProfonditaPianoPosaNonSeismic)
        Me.TabPage1.Controls.Add(Me.CheckBoxFormaNonSeismic)
        Me.TabPage1.Controls.Add(Me.CheckBoxPunzonamentoNonSeismic)
        Me.TabPage1.Controls.Add(Me.CheckBoxRiduciDimensioniNonSeismic)
        Me.TabPage1.Location = New System.Drawing.Point(4, 34)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(572, 205)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Verifiche SLU.GEO.A Non Sismiche"
        '
        'CheckBoxInclinazionePianoPosaNonSeismic
        '
        Me.CheckBoxInclinazionePianoPosaNonSeismic.Location = New System.Drawing.Point(6, 144)
        Me.CheckBoxInclinazionePianoPosaNonSeismic.Name = "CheckBoxInclinazionePianoPosaNonSeismic"
        Me.CheckBoxInclinazionePianoPosaNonSeismic.Size = New System.Drawing.Size(560, 17)
        Me.CheckBoxInclinazionePianoPosaNonSeismic.TabIndex = 18
        Me.CheckBoxInclinazionePianoPosaNonSeismic.Text = "Applica la correzione del carico limite per effetto dell'inclinazione del piano di" &
    " posa"
        Me.CheckBoxInclinazionePianoPosaNonSeismic.UseVisualStyleBackColor = True
        '
        'CheckBoxInclinazionePianoCampagnaNonSeismic
        '
        Me.CheckBoxInclinazionePianoCampagnaNonSeismic.Location = New System.Drawing.Point(6, 121)
        Me.CheckBoxInclinazionePianoCampagnaNonSeismic.Name = "CheckBoxInclinazionePianoCampagnaNonSeismic"
        Me.CheckBoxInclinazionePianoCampagnaNonSeismic.Size = New System.Drawing.Size(560, 17)
        Me.CheckBoxInclinazionePianoCampagnaNonSeismic.TabIndex = 17
        Me.CheckBoxInclinazionePianoCampagnaNonSeismic.Text = "Applica la correzione del carico limite per effetto dell'inclinazione del piano di" &
    " campagna" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.CheckBoxInclinazionePianoCampagnaNonSeismic.UseVisualStyleBackColor = True
        '
        'CheckBoxInclinazioneCaricoNonSeismic
        '
        Me.CheckBoxInclinazioneCaricoNonSeismic.Location = New System.Drawing.Point(6, 98)
        Me.CheckBoxInclinazioneCaricoNonSeismic.Name = "CheckBoxInclinazioneCaricoNonSeismic"
        Me.CheckBoxInclinazioneCaricoNonSeismic.Size = New System.Drawing.Size(560, 17)
        Me.CheckBoxInclinazioneCaricoNonSeismic.TabIndex = 14
        Me.CheckBoxInclinazioneCaricoNonSeismic.Text = "Applica la correzione del carico limite per effetto dell'inclinazione del carico"
        Me.CheckBoxInclinazioneCaricoNonSeismic.UseVisualStyleBackColor = True
        '
        'CheckBoxProfonditaPianoPosaNonSeismic
        '
        Me.CheckBoxProfonditaPianoPosaNonSeismic.Location = New System.Drawing.Point(6, 75)
        Me.CheckBoxProfonditaPianoPosaNonSeismic.Name = "CheckBoxProfonditaPianoPosaNonSeismic"
        Me.CheckBoxProfonditaPianoPosaNonSeismic.Size = New System.Drawing.Size(560, 17)
        Me.CheckBoxProfonditaPianoPosaNonSeismic.TabIndex = 13
        Me.CheckBoxProfonditaPianoPosaNonSeismic.Text = "Applica la correzione del carico limite per effetto della profondità del piano di " &
    "posa della fondazione"
        Me.CheckBoxProfonditaPianoPosaNonSeismic.UseVisualStyleBackColor = True
        '
        'CheckBoxFormaNonSeismic
        '
        Me.CheckBoxFormaNonSeismic.Location = New System.Drawing.Point(6, 52)
        Me.CheckBoxFormaNonSeismic.Name = "CheckBoxFormaNonSeismic"
        Me.CheckBoxFormaNonSeismic.Size = New System.Drawing.Size(560, 17)
        Me.CheckBoxFormaNonSeismic.TabIndex = 12
        Me.CheckBoxFormaNonSeismic.Text = "Applica la correzione del carico limite per effetto della forma della fondazione"
        Me.CheckBoxFormaNonSeismic.UseVisualStyleBackColor = True
        '
        'CheckBoxPunzonamentoNonSeismic
        '
        Me.CheckBoxPunzonamentoNonSeismic.Location = New System.Drawing.Point(6, 29)
        Me.CheckBoxPunzonamentoNonSeismic.Name = "CheckBoxPunzonamentoNonSeismic"
        Me.CheckBoxPunzonamentoNonSeismic.Size = New System.Drawing.Size(560, 17)
        Me.CheckBoxPunzonamentoNonSeismic.TabIndex = 9
        Me.CheckBoxPunzonamentoNonSeismic.Text = "Applica la correzione del carico limite per effetto del punzonamento"
        Me.CheckBoxPunzonamentoNonSeismic.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.White
        Me.TabPage2.Controls.Add(Me.CheckBoxInerzialeSeismic)
        Me.TabPage2.Controls.Add(Me.CheckBoxCinematicoSeismic)
        Me.TabPage2.Controls.Add(Me.CheckBoxInclinazionePianoPosaSeismic)
        Me.TabPage2.Controls.Add(Me.CheckBoxInclinazionePianoCampagnaSeismic)
        Me.TabPage2.Controls.Add(Me.CheckBoxInclinazioneCaricoSeismic)
        Me.TabPage2.Controls.Add(Me.CheckBoxProfonditaPianoPosaSeismic)
        Me.TabPage2.Controls.Add(Me.CheckBoxFormaSeismic)
        Me.TabPage2.Controls.Add(Me.CheckBoxPunzonamentoSeismic)
        Me.TabPage2.Controls.Add(Me.CheckBoxRiduciDimensioniSeismic)
        Me.TabPage2.Location = New System.Drawing.Point(4, 34)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(572, 205)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Verifiche SLU.GEO.A Sismiche"
        '
        'CheckBoxInerzialeSeismic
        '
        Me.CheckBoxInerzialeSeismic.Location = New System.Drawing.Point(6, 189)
        Me.CheckBoxInerzialeSeismic.Name = "CheckBoxInerzialeSeismic"
        Me.CheckBoxInerzialeSeismic.Size = New System.Drawing.Size(560, 17)
        Me.CheckBoxInerzialeSeismic.TabIndex = 22
        Me.CheckBoxInerzialeSeismic.Text = "Applica la correzione del carico limite per l'effetto inerziale dell'azione sismi" &
    "ca"
        Me.CheckBoxInerzialeSeismic.UseVisualStyleBackColor = True
        '
        'CheckBoxCinematicoSeismic
        '
        Me.CheckBoxCinematicoSeismic.Location = New System.Drawing.Point(6, 166)
        Me.CheckBoxCinematicoSeismic.Name = "CheckBoxCinematicoSeismic"
        Me.CheckBoxCinematicoSeismic.Size = New System.Drawing.Size(560, 17)
        Me.CheckBoxCinematicoSeismic.TabIndex = 21
        Me.CheckBoxCinematicoSeismic.Text = "Applica la correzione del carico limite per l'effetto cinematico dell'azione sismi" &
    "ca"
        Me.CheckBoxCinematicoSeismic.UseVisualStyleBackColor = True
        '
        'CheckBoxInclinazionePianoPosaSeismic
        '
        Me.CheckBoxInclinazionePianoPosaSeismic.Location = New System.Drawing.Point(6, 143)
        Me.CheckBoxInclinazionePianoPosaSeismic.Name = "CheckBoxInclinazionePianoPosaSeismic"
        Me.CheckBoxInclinazionePianoPosaSeismic.Size = New System.Drawing.Size(560, 17)
        Me.CheckBoxInclinazionePianoPosaSeismic.TabIndex = 19
        Me.CheckBoxInclinazionePianoPosaSeismic.Text = "Applica la correzione del carico limite per effetto dell'inclinazione del piano di" &
    " posa"
        Me.CheckBoxInclinazionePianoPosaSeismic.UseVisualStyleBackColor = True
        '
        'CheckBoxInclinazionePianoCampagnaSeismic
        '
        Me.CheckBoxInclinazionePianoCampagnaSeismic.Location = New System.Drawing.Point(6, 120)
        Me.CheckBoxInclinazionePianoCampagnaSeismic.Name = "CheckBoxInclinazionePianoCampagnaSeismic"
        Me.CheckBoxInclinazionePianoCampagnaSeismic.Size = New System.Drawing.Size(560, 17)
        Me.CheckBoxInclinazionePianoCampagnaSeismic.TabIndex = 16
        Me.CheckBoxInclinazionePianoCampagnaSeismic.Text = "Applica la correzione del carico limite per effetto dell'inclinazione del piano di" &
    " campagna" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.CheckBoxInclinazionePianoCampagnaSeismic.UseVisualStyleBackColor = True
        '
        'CheckBoxInclinazioneCaricoSeismic
        '
        Me.CheckBoxInclinazioneCaricoSeismic.Location = New System.Drawing.Point(6, 97)
        Me.CheckBoxInclinazioneCaricoSeismic.Name = "CheckBoxInclinazioneCaricoSeismic"
        Me.CheckBoxInclinazioneCaricoSeismic.Size = New System.Drawing.Size(560, 17)
        Me.CheckBoxInclinazioneCaricoSeismic.TabIndex = 15
        Me.CheckBoxInclinazioneCaricoSeismic.Text = "Applica la correzione del carico limite per effetto dell'inclinazione del carico"
        Me.CheckBoxInclinazioneCaricoSeismic.UseVisualStyleBackColor = True
        '
        'CheckBoxProfonditaPianoPosaSeismic
        '
        Me.CheckBoxProfonditaPianoPosaSeismic.Location = New System.Drawing.Point(6, 74)
        Me.CheckBoxProfonditaPianoPosaSeismic.Name = "CheckBoxProfonditaPianoPosaSeismic"
        Me.CheckBoxProfonditaPianoPosaSeismic.Size = New System.Drawing.Size(560, 17)
        Me.CheckBoxProfonditaPianoPosaSeismic.TabIndex = 14
        Me.CheckBoxProfonditaPianoPosaSeismic.Text = "Applica la correzione del carico limite per effetto della profondità del piano di " &
    "posa della fondazione"
        Me.CheckBoxProfonditaPianoPosaSeismic.UseVisualStyleBackColor = True
        '
        'CheckBoxFormaSeismic
        '
        Me.CheckBoxFormaSeismic.Location = New System.Drawing.Point(6, 51)
        Me.CheckBoxFormaSeismic.Name = "CheckBoxFormaSeismic"
        Me.CheckBoxFormaSeismic.Size = New System.Drawing.Size(560, 17)
        Me.CheckBoxFormaSeismic.TabIndex = 11
        Me.CheckBoxFormaSeismic.Text = "Applica la correzione del carico limite per effetto della forma della fondazione"
        Me.CheckBoxFormaSeismic.UseVisualStyleBackColor = True
        '
        'CheckBoxPunzonamentoSeismic
        '
        Me.CheckBoxPunzonamentoSeismic.Location = New System.Drawing.Point(6, 29)
        Me.CheckBoxPunzonamentoSeismic.Name = "CheckBoxPunzonamentoSeismic"
        Me.CheckBoxPunzonamentoSeismic.Size = New System.Drawing.Size(560, 17)
        Me.CheckBoxPunzonamentoSeismic.TabIndex = 10
        Me.CheckBoxPunzonamentoSeismic.Text = "Applica la correzione del carico limite per effetto del punzonamento"
        Me.CheckBoxPunzonamentoSeismic.UseVisualStyleBackColor = True
        '
        'CheckBoxRiduciDimensioniSeismic
        '
        Me.CheckBoxRiduciDimensioniSeismic.Location = New System.Drawing.Point(6, 6)
        Me.CheckBoxRiduciDimensioniSeismic.Name = "CheckBoxRiduciDimensioniSeismic"
        Me.CheckBoxRiduciDimensioniSeismic.Size = New System.Drawing.Size(560, 17)
        Me.CheckBoxRiduciDimensioniSeismic.TabIndex = 9
        Me.CheckBoxRiduciDimensioniSeismic.Text = "Riduci i valori di calcolo delle dimensioni della fondazione per effetto dell'eccen" &
    "tricità del carico"
        Me.CheckBoxRiduciDimensioniSeismic.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TabControl1)
        Me.GroupBox1.Location = New System.Drawing.Point(15, 166)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(625, 279)
        Me.GroupBox1.TabIndex = 10
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Verifiche della capacità portante (SLU.GEO.A)"
        '
        'frmOpzioniGeoSismiche
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(660, 495)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.GroupBox5)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmOpzioniGeoSismiche"
        Me.Text = "Opzioni avanzate verifiche SLU"
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents rbMinDomandaCapacita As System.Windows.Forms.RadioButton
    Friend WithEvents rbCapacita As System.Windows.Forms.RadioButton
    Friend WithEvents rbDomanda As System.Windows.Forms.RadioButton
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents CheckBoxRiduciDimensioniNonSeismic As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents CheckBoxRiduciDimensioniSeismic As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxPunzonamentoNonSeismic As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBoxPunzonamentoSeismic As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxProfonditaPianoPosaNonSeismic As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxFormaNonSeismic As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxFormaSeismic As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxInclinazioneCaricoNonSeismic As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxProfonditaPianoPosaSeismic As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxInclinazioneCaricoSeismic As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxInclinazionePianoCampagnaSeismic As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxInclinazionePianoCampagnaNonSeismic As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxInclinazionePianoPosaNonSeismic As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxInclinazionePianoPosaSeismic As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxInerzialeSeismic As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxCinematicoSeismic As System.Windows.Forms.CheckBox
    Friend WithEvents TabControl1 As ThemeManagementUI.CustomTabControl
End Class
