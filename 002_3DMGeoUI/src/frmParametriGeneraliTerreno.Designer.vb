<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmParametriGeneraliTerreno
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
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ucGammaS = New _3DMCore.UnitsControl()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.ucGamma = New _3DMCore.UnitsControl()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.ucGammaSat = New _3DMCore.UnitsControl()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.ucGammaEff = New _3DMCore.UnitsControl()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.ucAcqua = New _3DMCore.UnitsControl()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.GroupBoxCalcola = New System.Windows.Forms.GroupBox()
        Me.CheckBoxCalcola = New System.Windows.Forms.CheckBox()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.RadioButtonVs = New System.Windows.Forms.RadioButton()
        Me.RadioButtonG = New System.Windows.Forms.RadioButton()
        Me.ucVelocitaVs = New _3DMCore.UnitsControl()
        Me.ucG = New _3DMCore.UnitsControl()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.GroupBoxCalcola.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ucGammaS
        '
        Me.ucGammaS.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucGammaS.BackColor = System.Drawing.Color.Transparent
        Me.ucGammaS.Location = New System.Drawing.Point(284, 40)
        Me.ucGammaS.Margin = New System.Windows.Forms.Padding(0)
        Me.ucGammaS.Name = "ucGammaS"
        Me.ucGammaS.Size = New System.Drawing.Size(155, 24)
        Me.ucGammaS.TabIndex = 0
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(5, 44)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(122, 13)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Peso specifico dei grani,"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Symbol", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label5.Location = New System.Drawing.Point(255, 39)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(15, 19)
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "g"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Location = New System.Drawing.Point(264, 50)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(12, 13)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "s"
        '
        'ucGamma
        '
        Me.ucGamma.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucGamma.BackColor = System.Drawing.Color.Transparent
        Me.ucGamma.Location = New System.Drawing.Point(293, 16)
        Me.ucGamma.Margin = New System.Windows.Forms.Padding(0)
        Me.ucGamma.Name = "ucGamma"
        Me.ucGamma.Size = New System.Drawing.Size(155, 24)
        Me.ucGamma.TabIndex = 0
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Symbol", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label10.Location = New System.Drawing.Point(170, 16)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(15, 19)
        Me.Label10.TabIndex = 1
        Me.Label10.Text = "g"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(14, 20)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(177, 13)
        Me.Label11.TabIndex = 1
        Me.Label11.Text = "Peso specifico in condizioni naturali,"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Symbol", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label12.Location = New System.Drawing.Point(257, 16)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(15, 19)
        Me.Label12.TabIndex = 1
        Me.Label12.Text = "g"
        '
        'ucGammaSat
        '
        Me.ucGammaSat.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucGammaSat.BackColor = System.Drawing.Color.Transparent
        Me.ucGammaSat.Location = New System.Drawing.Point(293, 64)
        Me.ucGammaSat.Margin = New System.Windows.Forms.Padding(0)
        Me.ucGammaSat.Name = "ucGammaSat"
        Me.ucGammaSat.Size = New System.Drawing.Size(155, 24)
        Me.ucGammaSat.TabIndex = 0
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(14, 68)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(208, 13)
        Me.Label14.TabIndex = 1
        Me.Label14.Text = "Peso specifico in condizioni di saturazione,"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Symbol", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label15.Location = New System.Drawing.Point(257, 64)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(15, 19)
        Me.Label15.TabIndex = 1
        Me.Label15.Text = "g"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.Location = New System.Drawing.Point(265, 76)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(21, 13)
        Me.Label16.TabIndex = 1
        Me.Label16.Text = "sat"
        '
        'ucGammaEff
        '
        Me.ucGammaEff.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucGammaEff.BackColor = System.Drawing.Color.Transparent
        Me.ucGammaEff.Location = New System.Drawing.Point(293, 40)
        Me.ucGammaEff.Margin = New System.Windows.Forms.Padding(0)
        Me.ucGammaEff.Name = "ucGammaEff"
        Me.ucGammaEff.Size = New System.Drawing.Size(155, 24)
        Me.ucGammaEff.TabIndex = 0
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(14, 44)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(117, 13)
        Me.Label17.TabIndex = 1
        Me.Label17.Text = "Peso specifico efficace"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Symbol", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label18.Location = New System.Drawing.Point(257, 40)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(15, 19)
        Me.Label18.TabIndex = 1
        Me.Label18.Text = "g"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.BackColor = System.Drawing.Color.Transparent
        Me.Label19.Location = New System.Drawing.Point(265, 50)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(19, 13)
        Me.Label19.TabIndex = 1
        Me.Label19.Text = "eff"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(269, 345)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(159, 43)
        Me.Button1.TabIndex = 2
        Me.Button1.Text = "Accetta e chiudi"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'ucAcqua
        '
        Me.ucAcqua.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucAcqua.BackColor = System.Drawing.Color.Transparent
        Me.ucAcqua.Location = New System.Drawing.Point(284, 16)
        Me.ucAcqua.Margin = New System.Windows.Forms.Padding(0)
        Me.ucAcqua.Name = "ucAcqua"
        Me.ucAcqua.Size = New System.Drawing.Size(155, 24)
        Me.ucAcqua.TabIndex = 0
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(5, 21)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(111, 13)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "Contenuto d'acqua, w"
        '
        'GroupBoxCalcola
        '
        Me.GroupBoxCalcola.Controls.Add(Me.Label6)
        Me.GroupBoxCalcola.Controls.Add(Me.Label4)
        Me.GroupBoxCalcola.Controls.Add(Me.Label5)
        Me.GroupBoxCalcola.Controls.Add(Me.Label3)
        Me.GroupBoxCalcola.Controls.Add(Me.ucAcqua)
        Me.GroupBoxCalcola.Controls.Add(Me.ucGammaS)
        Me.GroupBoxCalcola.Location = New System.Drawing.Point(9, 130)
        Me.GroupBoxCalcola.Name = "GroupBoxCalcola"
        Me.GroupBoxCalcola.Size = New System.Drawing.Size(453, 78)
        Me.GroupBoxCalcola.TabIndex = 3
        Me.GroupBoxCalcola.TabStop = False
        Me.GroupBoxCalcola.Text = "Opzioni avanzate: calcola il peso specifico efficace"
        '
        'CheckBoxCalcola
        '
        Me.CheckBoxCalcola.AutoSize = True
        Me.CheckBoxCalcola.Location = New System.Drawing.Point(17, 100)
        Me.CheckBoxCalcola.Name = "CheckBoxCalcola"
        Me.CheckBoxCalcola.Size = New System.Drawing.Size(180, 17)
        Me.CheckBoxCalcola.TabIndex = 4
        Me.CheckBoxCalcola.Text = "Calcola il peso specifico efficace"
        Me.CheckBoxCalcola.UseVisualStyleBackColor = True
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.RadioButtonVs)
        Me.GroupBox8.Controls.Add(Me.RadioButtonG)
        Me.GroupBox8.Controls.Add(Me.ucVelocitaVs)
        Me.GroupBox8.Controls.Add(Me.ucG)
        Me.GroupBox8.Location = New System.Drawing.Point(10, 239)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(470, 92)
        Me.GroupBox8.TabIndex = 6
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Velocità delle onde elastiche / Modulo di elasticità tangenziale"
        '
        'RadioButtonVs
        '
        Me.RadioButtonVs.AutoSize = True
        Me.RadioButtonVs.Location = New System.Drawing.Point(13, 28)
        Me.RadioButtonVs.Name = "RadioButtonVs"
        Me.RadioButtonVs.Size = New System.Drawing.Size(228, 17)
        Me.RadioButtonVs.TabIndex = 4
        Me.RadioButtonVs.TabStop = True
        Me.RadioButtonVs.Text = "Velocità delle onde elastiche secundae, Vs"
        Me.RadioButtonVs.UseVisualStyleBackColor = True
        '
        'RadioButtonG
        '
        Me.RadioButtonG.AutoSize = True
        Me.RadioButtonG.Location = New System.Drawing.Point(13, 56)
        Me.RadioButtonG.Name = "RadioButtonG"
        Me.RadioButtonG.Size = New System.Drawing.Size(186, 17)
        Me.RadioButtonG.TabIndex = 4
        Me.RadioButtonG.TabStop = True
        Me.RadioButtonG.Text = "Modulo di elasticità tangenziale, G"
        Me.RadioButtonG.UseVisualStyleBackColor = True
        '
        'ucVelocitaVs
        '
        Me.ucVelocitaVs.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucVelocitaVs.BackColor = System.Drawing.Color.Transparent
        Me.ucVelocitaVs.Location = New System.Drawing.Point(295, 25)
        Me.ucVelocitaVs.Margin = New System.Windows.Forms.Padding(0)
        Me.ucVelocitaVs.Name = "ucVelocitaVs"
        Me.ucVelocitaVs.Size = New System.Drawing.Size(155, 24)
        Me.ucVelocitaVs.TabIndex = 1
        '
        'ucG
        '
        Me.ucG.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucG.BackColor = System.Drawing.Color.Transparent
        Me.ucG.Location = New System.Drawing.Point(295, 56)
        Me.ucG.Margin = New System.Windows.Forms.Padding(0)
        Me.ucG.Name = "ucG"
        Me.ucG.Size = New System.Drawing.Size(155, 24)
        Me.ucG.TabIndex = 1
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CheckBoxCalcola)
        Me.GroupBox1.Controls.Add(Me.GroupBoxCalcola)
        Me.GroupBox1.Controls.Add(Me.Label19)
        Me.GroupBox1.Controls.Add(Me.Label16)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.Label18)
        Me.GroupBox1.Controls.Add(Me.Label15)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.Label17)
        Me.GroupBox1.Controls.Add(Me.Label14)
        Me.GroupBox1.Controls.Add(Me.ucGamma)
        Me.GroupBox1.Controls.Add(Me.ucGammaEff)
        Me.GroupBox1.Controls.Add(Me.ucGammaSat)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(468, 221)
        Me.GroupBox1.TabIndex = 7
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Peso specifico del terreno"
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(68, 345)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(159, 43)
        Me.Button2.TabIndex = 2
        Me.Button2.Text = "Annulla e chiudi"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'frmParametriGeneraliTerreno
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(496, 408)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox8)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmParametriGeneraliTerreno"
        Me.Text = "Parametri geotecnici"
        Me.GroupBoxCalcola.ResumeLayout(False)
        Me.GroupBoxCalcola.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ucGammaS As _3DMCore.UnitsControl
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents ucGamma As _3DMCore.UnitsControl
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents ucGammaSat As _3DMCore.UnitsControl
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents ucGammaEff As _3DMCore.UnitsControl
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents ucAcqua As _3DMCore.UnitsControl
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents GroupBoxCalcola As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBoxCalcola As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButtonVs As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonG As System.Windows.Forms.RadioButton
    Friend WithEvents ucVelocitaVs As _3DMCore.UnitsControl
    Friend WithEvents ucG As _3DMCore.UnitsControl
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Button2 As System.Windows.Forms.Button

End Class
