<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmParametri_CD_SLE_Terreno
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
    'Non modificarla all'interno dell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.GroupBoxSchmertmann = New System.Windows.Forms.GroupBox()
        Me.AlertSchmertmann2 = New System.Windows.Forms.RichTextBox()
        Me.AlertSchmertmann = New System.Windows.Forms.Label()
        Me.CheckBoxCalcolaE_CD = New System.Windows.Forms.CheckBox()
        Me.GroupBoxCalcolaE_CD = New System.Windows.Forms.GroupBox()
        Me.ucVelocitaVp_CD = New _3DMCore.UnitsControl()
        Me.RadioButtonOCR = New System.Windows.Forms.RadioButton()
        Me.RadioButtonVp = New System.Windows.Forms.RadioButton()
        Me.ucOCR = New _3DMCore.UnitsControl()
        Me.ucE_CD = New _3DMCore.UnitsControl()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.GroupBoxBB = New System.Windows.Forms.GroupBox()
        Me.CheckBoxBB_ghiaia = New System.Windows.Forms.CheckBox()
        Me.CheckBoxBB_sabbia = New System.Windows.Forms.CheckBox()
        Me.ucN_CD = New _3DMCore.UnitsControl()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.GroupBoxEdom = New System.Windows.Forms.GroupBox()
        Me.ucEed1 = New _3DMCore.UnitsControl()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer()
        Me.GroupBoxSB = New System.Windows.Forms.GroupBox()
        Me.cbCalcolaEu = New System.Windows.Forms.CheckBox()
        Me.ucEed2 = New _3DMCore.UnitsControl()
        Me.ucA = New _3DMCore.UnitsControl()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.ucEu = New _3DMCore.UnitsControl()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.GroupBoxPS = New System.Windows.Forms.GroupBox()
        Me.cPStype = New System.Windows.Forms.ComboBox()
        Me.ucRc = New _3DMCore.UnitsControl()
        Me.ucR0 = New _3DMCore.UnitsControl()
        Me.ucEed3 = New _3DMCore.UnitsControl()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.GroupBoxSchmertmann.SuspendLayout()
        Me.GroupBoxCalcolaE_CD.SuspendLayout()
        Me.GroupBoxBB.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.GroupBoxEdom.SuspendLayout()
        Me.SplitContainer3.Panel1.SuspendLayout()
        Me.SplitContainer3.Panel2.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        Me.GroupBoxSB.SuspendLayout()
        Me.GroupBoxPS.SuspendLayout()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(287, 429)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(159, 43)
        Me.Button1.TabIndex = 2
        Me.Button1.Text = "Accetta e chiudi"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'GroupBoxSchmertmann
        '
        Me.GroupBoxSchmertmann.Controls.Add(Me.AlertSchmertmann2)
        Me.GroupBoxSchmertmann.Controls.Add(Me.AlertSchmertmann)
        Me.GroupBoxSchmertmann.Controls.Add(Me.CheckBoxCalcolaE_CD)
        Me.GroupBoxSchmertmann.Controls.Add(Me.GroupBoxCalcolaE_CD)
        Me.GroupBoxSchmertmann.Controls.Add(Me.ucE_CD)
        Me.GroupBoxSchmertmann.Controls.Add(Me.Label18)
        Me.GroupBoxSchmertmann.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBoxSchmertmann.Location = New System.Drawing.Point(0, 0)
        Me.GroupBoxSchmertmann.Name = "GroupBoxSchmertmann"
        Me.GroupBoxSchmertmann.Size = New System.Drawing.Size(525, 207)
        Me.GroupBoxSchmertmann.TabIndex = 3
        Me.GroupBoxSchmertmann.TabStop = False
        Me.GroupBoxSchmertmann.Text = "Metodo di Schmertmann"
        '
        'AlertSchmertmann2
        '
        Me.AlertSchmertmann2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.AlertSchmertmann2.Location = New System.Drawing.Point(58, 157)
        Me.AlertSchmertmann2.Name = "AlertSchmertmann2"
        Me.AlertSchmertmann2.ReadOnly = True
        Me.AlertSchmertmann2.Size = New System.Drawing.Size(441, 36)
        Me.AlertSchmertmann2.TabIndex = 5
        Me.AlertSchmertmann2.Text = "1111"
        '
        'AlertSchmertmann
        '
        Me.AlertSchmertmann.AutoSize = True
        Me.AlertSchmertmann.Location = New System.Drawing.Point(13, 156)
        Me.AlertSchmertmann.Name = "AlertSchmertmann"
        Me.AlertSchmertmann.Size = New System.Drawing.Size(42, 13)
        Me.AlertSchmertmann.TabIndex = 4
        Me.AlertSchmertmann.Text = "Avviso:"
        '
        'CheckBoxCalcolaE_CD
        '
        Me.CheckBoxCalcolaE_CD.AutoSize = True
        Me.CheckBoxCalcolaE_CD.Location = New System.Drawing.Point(128, 22)
        Me.CheckBoxCalcolaE_CD.Name = "CheckBoxCalcolaE_CD"
        Me.CheckBoxCalcolaE_CD.Size = New System.Drawing.Size(61, 17)
        Me.CheckBoxCalcolaE_CD.TabIndex = 3
        Me.CheckBoxCalcolaE_CD.Text = "Calcola"
        Me.CheckBoxCalcolaE_CD.UseVisualStyleBackColor = True
        '
        'GroupBoxCalcolaE_CD
        '
        Me.GroupBoxCalcolaE_CD.Controls.Add(Me.ucVelocitaVp_CD)
        Me.GroupBoxCalcolaE_CD.Controls.Add(Me.RadioButtonOCR)
        Me.GroupBoxCalcolaE_CD.Controls.Add(Me.RadioButtonVp)
        Me.GroupBoxCalcolaE_CD.Controls.Add(Me.ucOCR)
        Me.GroupBoxCalcolaE_CD.Location = New System.Drawing.Point(9, 51)
        Me.GroupBoxCalcolaE_CD.Name = "GroupBoxCalcolaE_CD"
        Me.GroupBoxCalcolaE_CD.Size = New System.Drawing.Size(490, 94)
        Me.GroupBoxCalcolaE_CD.TabIndex = 2
        Me.GroupBoxCalcolaE_CD.TabStop = False
        Me.GroupBoxCalcolaE_CD.Text = "Calcola il modulo di elasticità, E"
        '
        'ucVelocitaVp_CD
        '
        Me.ucVelocitaVp_CD.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucVelocitaVp_CD.BackColor = System.Drawing.Color.Transparent
        Me.ucVelocitaVp_CD.Location = New System.Drawing.Point(300, 55)
        Me.ucVelocitaVp_CD.Margin = New System.Windows.Forms.Padding(0)
        Me.ucVelocitaVp_CD.Name = "ucVelocitaVp_CD"
        Me.ucVelocitaVp_CD.Size = New System.Drawing.Size(175, 30)
        Me.ucVelocitaVp_CD.TabIndex = 1
        '
        'RadioButtonOCR
        '
        Me.RadioButtonOCR.AutoSize = True
        Me.RadioButtonOCR.Location = New System.Drawing.Point(9, 28)
        Me.RadioButtonOCR.Name = "RadioButtonOCR"
        Me.RadioButtonOCR.Size = New System.Drawing.Size(193, 17)
        Me.RadioButtonOCR.TabIndex = 1
        Me.RadioButtonOCR.TabStop = True
        Me.RadioButtonOCR.Text = "Grado di sovraconsolidazione, OCR"
        Me.RadioButtonOCR.UseVisualStyleBackColor = True
        '
        'RadioButtonVp
        '
        Me.RadioButtonVp.AutoSize = True
        Me.RadioButtonVp.Location = New System.Drawing.Point(9, 59)
        Me.RadioButtonVp.Name = "RadioButtonVp"
        Me.RadioButtonVp.Size = New System.Drawing.Size(213, 17)
        Me.RadioButtonVp.TabIndex = 1
        Me.RadioButtonVp.TabStop = True
        Me.RadioButtonVp.Text = "Velocità delle onde elastiche primae, Vp"
        Me.RadioButtonVp.UseVisualStyleBackColor = True
        '
        'ucOCR
        '
        Me.ucOCR.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucOCR.BackColor = System.Drawing.Color.Transparent
        Me.ucOCR.Location = New System.Drawing.Point(300, 20)
        Me.ucOCR.Margin = New System.Windows.Forms.Padding(0)
        Me.ucOCR.Name = "ucOCR"
        Me.ucOCR.Size = New System.Drawing.Size(175, 30)
        Me.ucOCR.TabIndex = 1
        '
        'ucE_CD
        '
        Me.ucE_CD.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucE_CD.BackColor = System.Drawing.Color.Transparent
        Me.ucE_CD.Location = New System.Drawing.Point(309, 16)
        Me.ucE_CD.Margin = New System.Windows.Forms.Padding(0)
        Me.ucE_CD.Name = "ucE_CD"
        Me.ucE_CD.Size = New System.Drawing.Size(175, 30)
        Me.ucE_CD.TabIndex = 1
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(6, 22)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(110, 13)
        Me.Label18.TabIndex = 0
        Me.Label18.Text = "Modulo di elasticità, E"
        '
        'GroupBoxBB
        '
        Me.GroupBoxBB.Controls.Add(Me.CheckBoxBB_ghiaia)
        Me.GroupBoxBB.Controls.Add(Me.CheckBoxBB_sabbia)
        Me.GroupBoxBB.Controls.Add(Me.ucN_CD)
        Me.GroupBoxBB.Controls.Add(Me.Label10)
        Me.GroupBoxBB.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBoxBB.Location = New System.Drawing.Point(0, 0)
        Me.GroupBoxBB.Name = "GroupBoxBB"
        Me.GroupBoxBB.Size = New System.Drawing.Size(96, 100)
        Me.GroupBoxBB.TabIndex = 4
        Me.GroupBoxBB.TabStop = False
        Me.GroupBoxBB.Text = "Metodo di Burland e Burbidge"
        '
        'CheckBoxBB_ghiaia
        '
        Me.CheckBoxBB_ghiaia.AutoSize = True
        Me.CheckBoxBB_ghiaia.Location = New System.Drawing.Point(12, 89)
        Me.CheckBoxBB_ghiaia.Name = "CheckBoxBB_ghiaia"
        Me.CheckBoxBB_ghiaia.Size = New System.Drawing.Size(270, 17)
        Me.CheckBoxBB_ghiaia.TabIndex = 2
        Me.CheckBoxBB_ghiaia.Text = "Il terreno è costituito da ""ghiaia"" o ""sabbia e ghiaia"""
        Me.CheckBoxBB_ghiaia.UseVisualStyleBackColor = True
        '
        'CheckBoxBB_sabbia
        '
        Me.CheckBoxBB_sabbia.AutoSize = True
        Me.CheckBoxBB_sabbia.Location = New System.Drawing.Point(12, 66)
        Me.CheckBoxBB_sabbia.Name = "CheckBoxBB_sabbia"
        Me.CheckBoxBB_sabbia.Size = New System.Drawing.Size(324, 17)
        Me.CheckBoxBB_sabbia.TabIndex = 2
        Me.CheckBoxBB_sabbia.Text = "Il terreno è sotto falda ed è costituito da ""sabbie fini e/o limose"""
        Me.CheckBoxBB_sabbia.UseVisualStyleBackColor = True
        '
        'ucN_CD
        '
        Me.ucN_CD.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucN_CD.BackColor = System.Drawing.Color.Transparent
        Me.ucN_CD.Location = New System.Drawing.Point(247, 16)
        Me.ucN_CD.Margin = New System.Windows.Forms.Padding(0)
        Me.ucN_CD.Name = "ucN_CD"
        Me.ucN_CD.Size = New System.Drawing.Size(175, 30)
        Me.ucN_CD.TabIndex = 1
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(10, 24)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(173, 13)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "Numero di colpi della prova SPT, N"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Location = New System.Drawing.Point(14, 12)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.GroupBoxSchmertmann)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.GroupBoxBB)
        Me.SplitContainer1.Panel2Collapsed = True
        Me.SplitContainer1.Size = New System.Drawing.Size(525, 207)
        Me.SplitContainer1.SplitterDistance = 148
        Me.SplitContainer1.TabIndex = 5
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(106, 429)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(159, 43)
        Me.Button2.TabIndex = 2
        Me.Button2.Text = "Annulla e chiudi"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Location = New System.Drawing.Point(14, 234)
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.GroupBoxEdom)
        Me.SplitContainer2.Panel1Collapsed = True
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.SplitContainer3)
        Me.SplitContainer2.Size = New System.Drawing.Size(525, 180)
        Me.SplitContainer2.SplitterDistance = 326
        Me.SplitContainer2.TabIndex = 6
        '
        'GroupBoxEdom
        '
        Me.GroupBoxEdom.Controls.Add(Me.ucEed1)
        Me.GroupBoxEdom.Controls.Add(Me.Label1)
        Me.GroupBoxEdom.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBoxEdom.Location = New System.Drawing.Point(0, 0)
        Me.GroupBoxEdom.Name = "GroupBoxEdom"
        Me.GroupBoxEdom.Size = New System.Drawing.Size(326, 100)
        Me.GroupBoxEdom.TabIndex = 3
        Me.GroupBoxEdom.TabStop = False
        Me.GroupBoxEdom.Text = "Metodo Edometrico"
        '
        'ucEed1
        '
        Me.ucEed1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucEed1.BackColor = System.Drawing.Color.Transparent
        Me.ucEed1.Location = New System.Drawing.Point(304, 35)
        Me.ucEed1.Margin = New System.Windows.Forms.Padding(0)
        Me.ucEed1.Name = "ucEed1"
        Me.ucEed1.Size = New System.Drawing.Size(175, 39)
        Me.ucEed1.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(20, 48)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(177, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Modulo di elasticità edometrico, Eed"
        '
        'SplitContainer3
        '
        Me.SplitContainer3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer3.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer3.Name = "SplitContainer3"
        '
        'SplitContainer3.Panel1
        '
        Me.SplitContainer3.Panel1.Controls.Add(Me.GroupBoxSB)
        '
        'SplitContainer3.Panel2
        '
        Me.SplitContainer3.Panel2.Controls.Add(Me.GroupBoxPS)
        Me.SplitContainer3.Panel2Collapsed = True
        Me.SplitContainer3.Size = New System.Drawing.Size(525, 180)
        Me.SplitContainer3.SplitterDistance = 366
        Me.SplitContainer3.TabIndex = 5
        '
        'GroupBoxSB
        '
        Me.GroupBoxSB.Controls.Add(Me.cbCalcolaEu)
        Me.GroupBoxSB.Controls.Add(Me.ucEed2)
        Me.GroupBoxSB.Controls.Add(Me.ucA)
        Me.GroupBoxSB.Controls.Add(Me.Label7)
        Me.GroupBoxSB.Controls.Add(Me.ucEu)
        Me.GroupBoxSB.Controls.Add(Me.Label2)
        Me.GroupBoxSB.Controls.Add(Me.Label3)
        Me.GroupBoxSB.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBoxSB.Location = New System.Drawing.Point(0, 0)
        Me.GroupBoxSB.Name = "GroupBoxSB"
        Me.GroupBoxSB.Size = New System.Drawing.Size(525, 180)
        Me.GroupBoxSB.TabIndex = 3
        Me.GroupBoxSB.TabStop = False
        Me.GroupBoxSB.Text = "Metodo di Skempton e Bjerrum"
        '
        'cbCalcolaEu
        '
        Me.cbCalcolaEu.AutoSize = True
        Me.cbCalcolaEu.Location = New System.Drawing.Point(235, 76)
        Me.cbCalcolaEu.Name = "cbCalcolaEu"
        Me.cbCalcolaEu.Size = New System.Drawing.Size(61, 17)
        Me.cbCalcolaEu.TabIndex = 3
        Me.cbCalcolaEu.Text = "Calcola"
        Me.cbCalcolaEu.UseVisualStyleBackColor = True
        '
        'ucEed2
        '
        Me.ucEed2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucEed2.BackColor = System.Drawing.Color.Transparent
        Me.ucEed2.Location = New System.Drawing.Point(309, 34)
        Me.ucEed2.Margin = New System.Windows.Forms.Padding(0)
        Me.ucEed2.Name = "ucEed2"
        Me.ucEed2.Size = New System.Drawing.Size(175, 30)
        Me.ucEed2.TabIndex = 1
        '
        'ucA
        '
        Me.ucA.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucA.BackColor = System.Drawing.Color.Transparent
        Me.ucA.Location = New System.Drawing.Point(309, 112)
        Me.ucA.Margin = New System.Windows.Forms.Padding(0)
        Me.ucA.Name = "ucA"
        Me.ucA.Size = New System.Drawing.Size(175, 30)
        Me.ucA.TabIndex = 1
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(25, 38)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(177, 13)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "Modulo di elasticità edometrico, Eed"
        '
        'ucEu
        '
        Me.ucEu.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucEu.BackColor = System.Drawing.Color.Transparent
        Me.ucEu.Location = New System.Drawing.Point(309, 73)
        Me.ucEu.Margin = New System.Windows.Forms.Padding(0)
        Me.ucEu.Name = "ucEu"
        Me.ucEu.Size = New System.Drawing.Size(175, 30)
        Me.ucEu.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(25, 77)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(176, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Modulo di elasticità non drenato, Eu"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(25, 118)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(127, 13)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Parametro A di Skempton"
        '
        'GroupBoxPS
        '
        Me.GroupBoxPS.Controls.Add(Me.cPStype)
        Me.GroupBoxPS.Controls.Add(Me.ucRc)
        Me.GroupBoxPS.Controls.Add(Me.ucR0)
        Me.GroupBoxPS.Controls.Add(Me.ucEed3)
        Me.GroupBoxPS.Controls.Add(Me.Label4)
        Me.GroupBoxPS.Controls.Add(Me.Label9)
        Me.GroupBoxPS.Controls.Add(Me.Label8)
        Me.GroupBoxPS.Controls.Add(Me.Label5)
        Me.GroupBoxPS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBoxPS.Location = New System.Drawing.Point(0, 0)
        Me.GroupBoxPS.Name = "GroupBoxPS"
        Me.GroupBoxPS.Size = New System.Drawing.Size(96, 100)
        Me.GroupBoxPS.TabIndex = 4
        Me.GroupBoxPS.TabStop = False
        Me.GroupBoxPS.Text = "Metodo di Padfield e Sharrock"
        '
        'cPStype
        '
        Me.cPStype.FormattingEnabled = True
        Me.cPStype.Items.AddRange(New Object() {"Argilla sovraconsolidata", "Argilla normalmente consolidata", "Personalizzato"})
        Me.cPStype.Location = New System.Drawing.Point(124, 72)
        Me.cPStype.Name = "cPStype"
        Me.cPStype.Size = New System.Drawing.Size(338, 21)
        Me.cPStype.TabIndex = 4
        '
        'ucRc
        '
        Me.ucRc.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucRc.BackColor = System.Drawing.Color.Transparent
        Me.ucRc.Location = New System.Drawing.Point(316, 133)
        Me.ucRc.Margin = New System.Windows.Forms.Padding(0)
        Me.ucRc.Name = "ucRc"
        Me.ucRc.Size = New System.Drawing.Size(175, 30)
        Me.ucRc.TabIndex = 1
        '
        'ucR0
        '
        Me.ucR0.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucR0.BackColor = System.Drawing.Color.Transparent
        Me.ucR0.Location = New System.Drawing.Point(316, 102)
        Me.ucR0.Margin = New System.Windows.Forms.Padding(0)
        Me.ucR0.Name = "ucR0"
        Me.ucR0.Size = New System.Drawing.Size(175, 30)
        Me.ucR0.TabIndex = 1
        '
        'ucEed3
        '
        Me.ucEed3.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucEed3.BackColor = System.Drawing.Color.Transparent
        Me.ucEed3.Location = New System.Drawing.Point(316, 23)
        Me.ucEed3.Margin = New System.Windows.Forms.Padding(0)
        Me.ucEed3.Name = "ucEed3"
        Me.ucEed3.Size = New System.Drawing.Size(175, 30)
        Me.ucEed3.TabIndex = 1
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(5, 141)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(304, 13)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Rapporto tra il cedimento di consolidazione e quello edometrico"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(6, 112)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(270, 13)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "Rapporto tra il cedimento immediato e quello edometrico"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(43, 75)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(75, 13)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "Tipo di terreno"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(16, 29)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(177, 13)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Modulo di elasticità edometrico, Eed"
        '
        'frmParametri_CD_SLE_Terreno
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(552, 488)
        Me.Controls.Add(Me.SplitContainer2)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmParametri_CD_SLE_Terreno"
        Me.Text = "Terreni a grana grossa - parametri geotecnici per la verifica agli SLE"
        Me.GroupBoxSchmertmann.ResumeLayout(False)
        Me.GroupBoxSchmertmann.PerformLayout()
        Me.GroupBoxCalcolaE_CD.ResumeLayout(False)
        Me.GroupBoxCalcolaE_CD.PerformLayout()
        Me.GroupBoxBB.ResumeLayout(False)
        Me.GroupBoxBB.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.ResumeLayout(False)
        Me.GroupBoxEdom.ResumeLayout(False)
        Me.GroupBoxEdom.PerformLayout()
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        Me.SplitContainer3.ResumeLayout(False)
        Me.GroupBoxSB.ResumeLayout(False)
        Me.GroupBoxSB.PerformLayout()
        Me.GroupBoxPS.ResumeLayout(False)
        Me.GroupBoxPS.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents GroupBoxSchmertmann As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBoxCalcolaE_CD As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBoxCalcolaE_CD As System.Windows.Forms.GroupBox
    Friend WithEvents ucVelocitaVp_CD As _3DMCore.UnitsControl
    Friend WithEvents RadioButtonOCR As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonVp As System.Windows.Forms.RadioButton
    Friend WithEvents ucOCR As _3DMCore.UnitsControl
    Friend WithEvents ucE_CD As _3DMCore.UnitsControl
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents GroupBoxBB As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBoxBB_ghiaia As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxBB_sabbia As System.Windows.Forms.CheckBox
    Friend WithEvents ucN_CD As _3DMCore.UnitsControl
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents AlertSchmertmann As System.Windows.Forms.Label
    Friend WithEvents AlertSchmertmann2 As System.Windows.Forms.RichTextBox
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents GroupBoxEdom As System.Windows.Forms.GroupBox
    Friend WithEvents ucEed1 As _3DMCore.UnitsControl
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents SplitContainer3 As System.Windows.Forms.SplitContainer
    Friend WithEvents GroupBoxSB As System.Windows.Forms.GroupBox
    Friend WithEvents cbCalcolaEu As System.Windows.Forms.CheckBox
    Friend WithEvents ucEed2 As _3DMCore.UnitsControl
    Friend WithEvents ucA As _3DMCore.UnitsControl
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents ucEu As _3DMCore.UnitsControl
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents GroupBoxPS As System.Windows.Forms.GroupBox
    Friend WithEvents cPStype As System.Windows.Forms.ComboBox
    Friend WithEvents ucRc As _3DMCore.UnitsControl
    Friend WithEvents ucR0 As _3DMCore.UnitsControl
    Friend WithEvents ucEed3 As _3DMCore.UnitsControl
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
End Class
