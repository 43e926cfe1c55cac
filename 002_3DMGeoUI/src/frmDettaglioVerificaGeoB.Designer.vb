<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDettaglioVerificaGeoB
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDettaglioVerificaGeoB))
        Me.GroupBox12 = New System.Windows.Forms.GroupBox()
        Me.ucML = New _3DMCore.UnitsControl()
        Me.ucMB = New _3DMCore.UnitsControl()
        Me.ucVL = New _3DMCore.UnitsControl()
        Me.ucVB = New _3DMCore.UnitsControl()
        Me.uc_q = New _3DMCore.UnitsControl()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ucNsd = New _3DMCore.UnitsControl()
        Me.Label62 = New System.Windows.Forms.Label()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.Label61 = New System.Windows.Forms.Label()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.LabelCombinazione = New System.Windows.Forms.Label()
        Me.LabelCondizione = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.LabelCoesioneCND2 = New System.Windows.Forms.Label()
        Me.LabelAttrCND = New System.Windows.Forms.Label()
        Me.LabelCoesioneCND1 = New System.Windows.Forms.Label()
        Me.LabelCoesioneCD1 = New System.Windows.Forms.Label()
        Me.LabelIdFondazione = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.LabelAttr = New System.Windows.Forms.Label()
        Me.ucL = New _3DMCore.UnitsControl()
        Me.ucCoesione = New _3DMCore.UnitsControl()
        Me.ucD = New _3DMCore.UnitsControl()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.LabelAttrCD = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ucPhi = New _3DMCore.UnitsControl()
        Me.ucB = New _3DMCore.UnitsControl()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ucFs = New _3DMCore.UnitsControl()
        Me.uc_Vrd = New _3DMCore.UnitsControl()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.LabelVerifica = New System.Windows.Forms.Label()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.CGauge1 = New Res3dm.cGauge()
        Me.LabelMinore = New System.Windows.Forms.Label()
        Me.uc_Vsd = New _3DMCore.UnitsControl()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton6 = New System.Windows.Forms.ToolStripButton()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.ucStep = New _3DMCore.UnitsControl()
        Me.GroupBox12.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox12
        '
        Me.GroupBox12.Controls.Add(Me.Label15)
        Me.GroupBox12.Controls.Add(Me.ucStep)
        Me.GroupBox12.Controls.Add(Me.ucML)
        Me.GroupBox12.Controls.Add(Me.ucMB)
        Me.GroupBox12.Controls.Add(Me.ucVL)
        Me.GroupBox12.Controls.Add(Me.ucVB)
        Me.GroupBox12.Controls.Add(Me.uc_q)
        Me.GroupBox12.Controls.Add(Me.Label1)
        Me.GroupBox12.Controls.Add(Me.ucNsd)
        Me.GroupBox12.Controls.Add(Me.Label62)
        Me.GroupBox12.Controls.Add(Me.Label60)
        Me.GroupBox12.Controls.Add(Me.Label61)
        Me.GroupBox12.Controls.Add(Me.Label59)
        Me.GroupBox12.Controls.Add(Me.Label58)
        Me.GroupBox12.Controls.Add(Me.Label57)
        Me.GroupBox12.Controls.Add(Me.Label34)
        Me.GroupBox12.Controls.Add(Me.LabelCombinazione)
        Me.GroupBox12.Controls.Add(Me.LabelCondizione)
        Me.GroupBox12.Controls.Add(Me.Label36)
        Me.GroupBox12.Controls.Add(Me.Label37)
        Me.GroupBox12.Controls.Add(Me.Label38)
        Me.GroupBox12.Controls.Add(Me.Label39)
        Me.GroupBox12.Location = New System.Drawing.Point(364, 6)
        Me.GroupBox12.Name = "GroupBox12"
        Me.GroupBox12.Size = New System.Drawing.Size(314, 419)
        Me.GroupBox12.TabIndex = 5
        Me.GroupBox12.TabStop = False
        Me.GroupBox12.Text = "Sollecitazioni trasmesse dalla trave di fondazione al terreno"
        '
        'ucML
        '
        Me.ucML.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucML.BackColor = System.Drawing.Color.Transparent
        Me.ucML.Location = New System.Drawing.Point(100, 312)
        Me.ucML.Margin = New System.Windows.Forms.Padding(0)
        Me.ucML.Name = "ucML"
        Me.ucML.Size = New System.Drawing.Size(149, 25)
        Me.ucML.TabIndex = 2
        '
        'ucMB
        '
        Me.ucMB.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucMB.BackColor = System.Drawing.Color.Transparent
        Me.ucMB.Location = New System.Drawing.Point(100, 263)
        Me.ucMB.Margin = New System.Windows.Forms.Padding(0)
        Me.ucMB.Name = "ucMB"
        Me.ucMB.Size = New System.Drawing.Size(149, 25)
        Me.ucMB.TabIndex = 2
        '
        'ucVL
        '
        Me.ucVL.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucVL.BackColor = System.Drawing.Color.Transparent
        Me.ucVL.Location = New System.Drawing.Point(100, 214)
        Me.ucVL.Margin = New System.Windows.Forms.Padding(0)
        Me.ucVL.Name = "ucVL"
        Me.ucVL.Size = New System.Drawing.Size(149, 25)
        Me.ucVL.TabIndex = 2
        '
        'ucVB
        '
        Me.ucVB.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucVB.BackColor = System.Drawing.Color.Transparent
        Me.ucVB.Location = New System.Drawing.Point(100, 165)
        Me.ucVB.Margin = New System.Windows.Forms.Padding(0)
        Me.ucVB.Name = "ucVB"
        Me.ucVB.Size = New System.Drawing.Size(149, 25)
        Me.ucVB.TabIndex = 2
        '
        'uc_q
        '
        Me.uc_q.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.uc_q.BackColor = System.Drawing.Color.Transparent
        Me.uc_q.Location = New System.Drawing.Point(100, 121)
        Me.uc_q.Margin = New System.Windows.Forms.Padding(0)
        Me.uc_q.Name = "uc_q"
        Me.uc_q.Size = New System.Drawing.Size(149, 25)
        Me.uc_q.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(52, 127)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(13, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "q"
        '
        'ucNsd
        '
        Me.ucNsd.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucNsd.BackColor = System.Drawing.Color.Transparent
        Me.ucNsd.Location = New System.Drawing.Point(100, 75)
        Me.ucNsd.Margin = New System.Windows.Forms.Padding(0)
        Me.ucNsd.Name = "ucNsd"
        Me.ucNsd.Size = New System.Drawing.Size(149, 25)
        Me.ucNsd.TabIndex = 2
        '
        'Label62
        '
        Me.Label62.AutoSize = True
        Me.Label62.Location = New System.Drawing.Point(64, 325)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(29, 13)
        Me.Label62.TabIndex = 1
        Me.Label62.Text = "L,Sd"
        '
        'Label60
        '
        Me.Label60.AutoSize = True
        Me.Label60.Location = New System.Drawing.Point(62, 227)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(29, 13)
        Me.Label60.TabIndex = 1
        Me.Label60.Text = "L,Sd"
        '
        'Label61
        '
        Me.Label61.AutoSize = True
        Me.Label61.Location = New System.Drawing.Point(62, 278)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(30, 13)
        Me.Label61.TabIndex = 1
        Me.Label61.Text = "B,Sd"
        '
        'Label59
        '
        Me.Label59.AutoSize = True
        Me.Label59.Location = New System.Drawing.Point(62, 179)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(30, 13)
        Me.Label59.TabIndex = 1
        Me.Label59.Text = "B,Sd"
        '
        'Label58
        '
        Me.Label58.AutoSize = True
        Me.Label58.Location = New System.Drawing.Point(62, 96)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(20, 13)
        Me.Label58.TabIndex = 1
        Me.Label58.Text = "Sd"
        '
        'Label57
        '
        Me.Label57.AutoSize = True
        Me.Label57.Location = New System.Drawing.Point(62, 138)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(20, 13)
        Me.Label57.TabIndex = 1
        Me.Label57.Text = "Sd"
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(52, 83)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(15, 13)
        Me.Label34.TabIndex = 1
        Me.Label34.Text = "N"
        '
        'LabelCombinazione
        '
        Me.LabelCombinazione.AutoSize = True
        Me.LabelCombinazione.Location = New System.Drawing.Point(53, 387)
        Me.LabelCombinazione.Name = "LabelCombinazione"
        Me.LabelCombinazione.Size = New System.Drawing.Size(139, 13)
        Me.LabelCombinazione.TabIndex = 1
        Me.LabelCombinazione.Text = "La combinazione di carico è"
        '
        'LabelCondizione
        '
        Me.LabelCondizione.AutoSize = True
        Me.LabelCondizione.Location = New System.Drawing.Point(52, 357)
        Me.LabelCondizione.Name = "LabelCondizione"
        Me.LabelCondizione.Size = New System.Drawing.Size(125, 13)
        Me.LabelCondizione.TabIndex = 1
        Me.LabelCondizione.Text = "La condizione di carico è"
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(53, 315)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(16, 13)
        Me.Label36.TabIndex = 1
        Me.Label36.Text = "M"
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(53, 266)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(16, 13)
        Me.Label37.TabIndex = 1
        Me.Label37.Text = "M"
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(53, 218)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(14, 13)
        Me.Label38.TabIndex = 1
        Me.Label38.Text = "V"
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(53, 169)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(14, 13)
        Me.Label39.TabIndex = 1
        Me.Label39.Text = "V"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.LabelCoesioneCND2)
        Me.GroupBox1.Controls.Add(Me.LabelAttrCND)
        Me.GroupBox1.Controls.Add(Me.LabelCoesioneCND1)
        Me.GroupBox1.Controls.Add(Me.LabelCoesioneCD1)
        Me.GroupBox1.Controls.Add(Me.LabelIdFondazione)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.LabelAttr)
        Me.GroupBox1.Controls.Add(Me.ucL)
        Me.GroupBox1.Controls.Add(Me.ucCoesione)
        Me.GroupBox1.Controls.Add(Me.ucD)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.LabelAttrCD)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.ucPhi)
        Me.GroupBox1.Controls.Add(Me.ucB)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(307, 303)
        Me.GroupBox1.TabIndex = 6
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Parametri geotecnici della fondazione"
        '
        'LabelCoesioneCND2
        '
        Me.LabelCoesioneCND2.AutoSize = True
        Me.LabelCoesioneCND2.Location = New System.Drawing.Point(71, 196)
        Me.LabelCoesioneCND2.Name = "LabelCoesioneCND2"
        Me.LabelCoesioneCND2.Size = New System.Drawing.Size(13, 13)
        Me.LabelCoesioneCND2.TabIndex = 1
        Me.LabelCoesioneCND2.Text = "u"
        '
        'LabelAttrCND
        '
        Me.LabelAttrCND.AutoSize = True
        Me.LabelAttrCND.Location = New System.Drawing.Point(73, 251)
        Me.LabelAttrCND.Name = "LabelAttrCND"
        Me.LabelAttrCND.Size = New System.Drawing.Size(13, 13)
        Me.LabelAttrCND.TabIndex = 1
        Me.LabelAttrCND.Text = "u"
        '
        'LabelCoesioneCND1
        '
        Me.LabelCoesioneCND1.AutoSize = True
        Me.LabelCoesioneCND1.Location = New System.Drawing.Point(61, 186)
        Me.LabelCoesioneCND1.Name = "LabelCoesioneCND1"
        Me.LabelCoesioneCND1.Size = New System.Drawing.Size(13, 13)
        Me.LabelCoesioneCND1.TabIndex = 1
        Me.LabelCoesioneCND1.Text = "c"
        '
        'LabelCoesioneCD1
        '
        Me.LabelCoesioneCD1.AutoSize = True
        Me.LabelCoesioneCD1.Location = New System.Drawing.Point(59, 185)
        Me.LabelCoesioneCD1.Name = "LabelCoesioneCD1"
        Me.LabelCoesioneCD1.Size = New System.Drawing.Size(15, 13)
        Me.LabelCoesioneCD1.TabIndex = 1
        Me.LabelCoesioneCD1.Text = "c'"
        '
        'LabelIdFondazione
        '
        Me.LabelIdFondazione.AutoSize = True
        Me.LabelIdFondazione.Location = New System.Drawing.Point(148, 25)
        Me.LabelIdFondazione.Name = "LabelIdFondazione"
        Me.LabelIdFondazione.Size = New System.Drawing.Size(16, 13)
        Me.LabelIdFondazione.TabIndex = 1
        Me.LabelIdFondazione.Text = "..."
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(21, 25)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(124, 13)
        Me.Label7.TabIndex = 1
        Me.Label7.Text = "Fondazione selezionata: "
        '
        'LabelAttr
        '
        Me.LabelAttr.AutoSize = True
        Me.LabelAttr.Font = New System.Drawing.Font("Symbol", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.LabelAttr.Location = New System.Drawing.Point(61, 238)
        Me.LabelAttr.Name = "LabelAttr"
        Me.LabelAttr.Size = New System.Drawing.Size(13, 13)
        Me.LabelAttr.TabIndex = 1
        Me.LabelAttr.Text = "j"
        '
        'ucL
        '
        Me.ucL.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucL.BackColor = System.Drawing.Color.Transparent
        Me.ucL.Location = New System.Drawing.Point(108, 92)
        Me.ucL.Margin = New System.Windows.Forms.Padding(0)
        Me.ucL.Name = "ucL"
        Me.ucL.Size = New System.Drawing.Size(149, 25)
        Me.ucL.TabIndex = 2
        '
        'ucCoesione
        '
        Me.ucCoesione.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucCoesione.BackColor = System.Drawing.Color.Transparent
        Me.ucCoesione.Location = New System.Drawing.Point(108, 179)
        Me.ucCoesione.Margin = New System.Windows.Forms.Padding(0)
        Me.ucCoesione.Name = "ucCoesione"
        Me.ucCoesione.Size = New System.Drawing.Size(149, 25)
        Me.ucCoesione.TabIndex = 2
        '
        'ucD
        '
        Me.ucD.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucD.BackColor = System.Drawing.Color.Transparent
        Me.ucD.Location = New System.Drawing.Point(108, 135)
        Me.ucD.Margin = New System.Windows.Forms.Padding(0)
        Me.ucD.Name = "ucD"
        Me.ucD.Size = New System.Drawing.Size(149, 25)
        Me.ucD.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(59, 56)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(14, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "B"
        '
        'LabelAttrCD
        '
        Me.LabelAttrCD.AutoSize = True
        Me.LabelAttrCD.Location = New System.Drawing.Point(74, 238)
        Me.LabelAttrCD.Name = "LabelAttrCD"
        Me.LabelAttrCD.Size = New System.Drawing.Size(9, 13)
        Me.LabelAttrCD.TabIndex = 1
        Me.LabelAttrCD.Text = "'"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(59, 98)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(13, 13)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "L"
        '
        'ucPhi
        '
        Me.ucPhi.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucPhi.BackColor = System.Drawing.Color.Transparent
        Me.ucPhi.Location = New System.Drawing.Point(108, 232)
        Me.ucPhi.Margin = New System.Windows.Forms.Padding(0)
        Me.ucPhi.Name = "ucPhi"
        Me.ucPhi.Size = New System.Drawing.Size(149, 25)
        Me.ucPhi.TabIndex = 2
        '
        'ucB
        '
        Me.ucB.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucB.BackColor = System.Drawing.Color.Transparent
        Me.ucB.Location = New System.Drawing.Point(108, 50)
        Me.ucB.Margin = New System.Windows.Forms.Padding(0)
        Me.ucB.Name = "ucB"
        Me.ucB.Size = New System.Drawing.Size(149, 25)
        Me.ucB.TabIndex = 2
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(59, 141)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(15, 13)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "D"
        '
        'ucFs
        '
        Me.ucFs.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucFs.BackColor = System.Drawing.Color.Transparent
        Me.ucFs.Location = New System.Drawing.Point(153, 48)
        Me.ucFs.Margin = New System.Windows.Forms.Padding(0)
        Me.ucFs.Name = "ucFs"
        Me.ucFs.Size = New System.Drawing.Size(149, 38)
        Me.ucFs.TabIndex = 2
        '
        'uc_Vrd
        '
        Me.uc_Vrd.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.uc_Vrd.BackColor = System.Drawing.Color.Transparent
        Me.uc_Vrd.Location = New System.Drawing.Point(436, 107)
        Me.uc_Vrd.Margin = New System.Windows.Forms.Padding(0)
        Me.uc_Vrd.Name = "uc_Vrd"
        Me.uc_Vrd.Size = New System.Drawing.Size(149, 38)
        Me.uc_Vrd.TabIndex = 2
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.Location = New System.Drawing.Point(388, 118)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(14, 13)
        Me.Label48.TabIndex = 1
        Me.Label48.Text = "V"
        '
        'LabelVerifica
        '
        Me.LabelVerifica.AutoSize = True
        Me.LabelVerifica.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelVerifica.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LabelVerifica.Location = New System.Drawing.Point(102, 118)
        Me.LabelVerifica.Name = "LabelVerifica"
        Me.LabelVerifica.Size = New System.Drawing.Size(114, 20)
        Me.LabelVerifica.TabIndex = 1
        Me.LabelVerifica.Text = "LabelVerifica"
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.Location = New System.Drawing.Point(103, 56)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(18, 13)
        Me.Label50.TabIndex = 1
        Me.Label50.Text = "Fs"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Location = New System.Drawing.Point(13, 12)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(717, 470)
        Me.TabControl1.TabIndex = 8
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Controls.Add(Me.GroupBox12)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(709, 444)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Parametri di input"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.GroupBox2)
        Me.TabPage3.Controls.Add(Me.uc_Vrd)
        Me.TabPage3.Controls.Add(Me.LabelMinore)
        Me.TabPage3.Controls.Add(Me.Label48)
        Me.TabPage3.Controls.Add(Me.uc_Vsd)
        Me.TabPage3.Controls.Add(Me.Label56)
        Me.TabPage3.Controls.Add(Me.Label55)
        Me.TabPage3.Controls.Add(Me.Label52)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(709, 416)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Risultati della verifica"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.CGauge1)
        Me.GroupBox2.Controls.Add(Me.ucFs)
        Me.GroupBox2.Controls.Add(Me.LabelVerifica)
        Me.GroupBox2.Controls.Add(Me.Label50)
        Me.GroupBox2.Location = New System.Drawing.Point(21, 199)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(665, 188)
        Me.GroupBox2.TabIndex = 10
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Coefficiente di sicurezza"
        '
        'CGauge1
        '
        Me.CGauge1.BackColor = System.Drawing.Color.Transparent
        Me.CGauge1.BackgroundString = Nothing
        Me.CGauge1.CenterX = 85.5!
        Me.CGauge1.CenterY = 62.5!
        Me.CGauge1.Current = 200.0!
        Me.CGauge1.Location = New System.Drawing.Point(415, 32)
        Me.CGauge1.Max = 400.0!
        Me.CGauge1.Min = 0.0!
        Me.CGauge1.Name = "CGauge1"
        Me.CGauge1.NTicks = 9
        Me.CGauge1.NumericFormat = Nothing
        Me.CGauge1.PostFix = Nothing
        Me.CGauge1.Red = 100.0!
        Me.CGauge1.Size = New System.Drawing.Size(171, 125)
        Me.CGauge1.TabIndex = 3
        '
        'LabelMinore
        '
        Me.LabelMinore.AutoSize = True
        Me.LabelMinore.Location = New System.Drawing.Point(353, 118)
        Me.LabelMinore.Name = "LabelMinore"
        Me.LabelMinore.Size = New System.Drawing.Size(13, 13)
        Me.LabelMinore.TabIndex = 1
        Me.LabelMinore.Text = "<"
        '
        'uc_Vsd
        '
        Me.uc_Vsd.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.uc_Vsd.BackColor = System.Drawing.Color.Transparent
        Me.uc_Vsd.Location = New System.Drawing.Point(174, 107)
        Me.uc_Vsd.Margin = New System.Windows.Forms.Padding(0)
        Me.uc_Vsd.Name = "uc_Vsd"
        Me.uc_Vsd.Size = New System.Drawing.Size(149, 38)
        Me.uc_Vsd.TabIndex = 9
        '
        'Label56
        '
        Me.Label56.AutoSize = True
        Me.Label56.Location = New System.Drawing.Point(398, 129)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(21, 13)
        Me.Label56.TabIndex = 6
        Me.Label56.Text = "Rd"
        '
        'Label55
        '
        Me.Label55.AutoSize = True
        Me.Label55.Location = New System.Drawing.Point(134, 129)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(20, 13)
        Me.Label55.TabIndex = 6
        Me.Label55.Text = "Sd"
        '
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.Location = New System.Drawing.Point(124, 118)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(14, 13)
        Me.Label52.TabIndex = 6
        Me.Label52.Text = "V"
        '
        'ToolStrip2
        '
        Me.ToolStrip2.BackColor = System.Drawing.Color.LightGray
        Me.ToolStrip2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ToolStrip2.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton6})
        Me.ToolStrip2.Location = New System.Drawing.Point(0, 507)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.ToolStrip2.Size = New System.Drawing.Size(743, 30)
        Me.ToolStrip2.TabIndex = 35
        Me.ToolStrip2.Text = "ToolStrip2"
        '
        'ToolStripButton6
        '
        Me.ToolStripButton6.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripButton6.Image = My.Resources.Resources.sm_shutdown
        Me.ToolStripButton6.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton6.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton6.Name = "ToolStripButton6"
        Me.ToolStripButton6.Size = New System.Drawing.Size(68, 27)
        Me.ToolStripButton6.Text = "Chiudi"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(5, 39)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(86, 13)
        Me.Label15.TabIndex = 6
        Me.Label15.Text = "Passo dell'analisi"
        '
        'ucStep
        '
        Me.ucStep.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucStep.BackColor = System.Drawing.Color.Transparent
        Me.ucStep.Location = New System.Drawing.Point(100, 35)
        Me.ucStep.Margin = New System.Windows.Forms.Padding(0)
        Me.ucStep.Name = "ucStep"
        Me.ucStep.Size = New System.Drawing.Size(149, 25)
        Me.ucStep.TabIndex = 5
        '
        'frmDettaglioVerificaGeoB
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(743, 537)
        Me.Controls.Add(Me.ToolStrip2)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmDettaglioVerificaGeoB"
        Me.Text = "3DMgeo - Dettaglio verifica scorrimento (SLU.GEO.B)"
        Me.GroupBox12.ResumeLayout(False)
        Me.GroupBox12.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox12 As System.Windows.Forms.GroupBox
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents LabelCondizione As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents ucML As _3DMCore.UnitsControl
    Friend WithEvents ucMB As _3DMCore.UnitsControl
    Friend WithEvents ucVL As _3DMCore.UnitsControl
    Friend WithEvents ucVB As _3DMCore.UnitsControl
    Friend WithEvents uc_q As _3DMCore.UnitsControl
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ucNsd As _3DMCore.UnitsControl
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ucD As _3DMCore.UnitsControl
    Friend WithEvents ucL As _3DMCore.UnitsControl
    Friend WithEvents ucB As _3DMCore.UnitsControl
    Friend WithEvents LabelIdFondazione As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents LabelAttr As System.Windows.Forms.Label
    Friend WithEvents LabelAttrCND As System.Windows.Forms.Label
    Friend WithEvents LabelCoesioneCD1 As System.Windows.Forms.Label
    Friend WithEvents ucPhi As _3DMCore.UnitsControl
    Friend WithEvents ucCoesione As _3DMCore.UnitsControl
    Friend WithEvents LabelCoesioneCND2 As System.Windows.Forms.Label
    Friend WithEvents ucFs As _3DMCore.UnitsControl
    Friend WithEvents uc_Vrd As _3DMCore.UnitsControl
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents LabelVerifica As System.Windows.Forms.Label
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents uc_Vsd As _3DMCore.UnitsControl
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents Label56 As System.Windows.Forms.Label
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents Label62 As System.Windows.Forms.Label
    Friend WithEvents Label60 As System.Windows.Forms.Label
    Friend WithEvents Label61 As System.Windows.Forms.Label
    Friend WithEvents Label59 As System.Windows.Forms.Label
    Friend WithEvents Label58 As System.Windows.Forms.Label
    Friend WithEvents Label57 As System.Windows.Forms.Label
    Friend WithEvents LabelAttrCD As System.Windows.Forms.Label
    Friend WithEvents LabelMinore As System.Windows.Forms.Label
    Friend WithEvents LabelCoesioneCND1 As System.Windows.Forms.Label
    Friend WithEvents LabelCombinazione As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents CGauge1 As Res3dm.cGauge
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton6 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents ucStep As _3DMCore.UnitsControl
End Class
