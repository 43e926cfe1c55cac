<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDettagliParametriTerreno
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
        Me.ucPorosita = New _3DMCore.UnitsControl()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ucIndicePori = New _3DMCore.UnitsControl()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ucGammaS = New _3DMCore.UnitsControl()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ucAcqua = New _3DMCore.UnitsControl()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.ucGammaD = New _3DMCore.UnitsControl()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.ucGamma = New _3DMCore.UnitsControl()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.ucSr = New _3DMCore.UnitsControl()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.ucGammaSat = New _3DMCore.UnitsControl()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.ucGammaEff = New _3DMCore.UnitsControl()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.ucAcquaSat = New _3DMCore.UnitsControl()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'ucPorosita
        '
        Me.ucPorosita.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucPorosita.BackColor = System.Drawing.Color.Transparent
        Me.ucPorosita.Location = New System.Drawing.Point(298, 9)
        Me.ucPorosita.Margin = New System.Windows.Forms.Padding(0)
        Me.ucPorosita.Name = "ucPorosita"
        Me.ucPorosita.Size = New System.Drawing.Size(155, 24)
        Me.ucPorosita.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(15, 14)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(57, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Porosità, n"
        '
        'ucIndicePori
        '
        Me.ucIndicePori.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucIndicePori.BackColor = System.Drawing.Color.Transparent
        Me.ucIndicePori.Location = New System.Drawing.Point(298, 33)
        Me.ucIndicePori.Margin = New System.Windows.Forms.Padding(0)
        Me.ucIndicePori.Name = "ucIndicePori"
        Me.ucIndicePori.Size = New System.Drawing.Size(155, 24)
        Me.ucIndicePori.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(15, 38)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(85, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Indice dei pori, e"
        '
        'ucGammaS
        '
        Me.ucGammaS.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucGammaS.BackColor = System.Drawing.Color.Transparent
        Me.ucGammaS.Location = New System.Drawing.Point(298, 153)
        Me.ucGammaS.Margin = New System.Windows.Forms.Padding(0)
        Me.ucGammaS.Name = "ucGammaS"
        Me.ucGammaS.Size = New System.Drawing.Size(155, 24)
        Me.ucGammaS.TabIndex = 0
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(15, 157)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(122, 13)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Peso specifico dei grani,"
        '
        'ucAcqua
        '
        Me.ucAcqua.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucAcqua.BackColor = System.Drawing.Color.Transparent
        Me.ucAcqua.Location = New System.Drawing.Point(298, 57)
        Me.ucAcqua.Margin = New System.Windows.Forms.Padding(0)
        Me.ucAcqua.Name = "ucAcqua"
        Me.ucAcqua.Size = New System.Drawing.Size(155, 24)
        Me.ucAcqua.TabIndex = 0
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(15, 62)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(111, 13)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "Contenuto d'acqua, w"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Symbol", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label5.Location = New System.Drawing.Point(258, 152)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(15, 19)
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "g"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Location = New System.Drawing.Point(267, 163)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(12, 13)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "s"
        '
        'ucGammaD
        '
        Me.ucGammaD.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucGammaD.BackColor = System.Drawing.Color.Transparent
        Me.ucGammaD.Location = New System.Drawing.Point(298, 177)
        Me.ucGammaD.Margin = New System.Windows.Forms.Padding(0)
        Me.ucGammaD.Name = "ucGammaD"
        Me.ucGammaD.Size = New System.Drawing.Size(155, 24)
        Me.ucGammaD.TabIndex = 0
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(15, 181)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(158, 13)
        Me.Label7.TabIndex = 1
        Me.Label7.Text = "Peso secco dell'unità di volume,"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Symbol", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label8.Location = New System.Drawing.Point(257, 177)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(15, 19)
        Me.Label8.TabIndex = 1
        Me.Label8.Text = "g"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Location = New System.Drawing.Point(266, 188)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(13, 13)
        Me.Label9.TabIndex = 1
        Me.Label9.Text = "d"
        '
        'ucGamma
        '
        Me.ucGamma.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucGamma.BackColor = System.Drawing.Color.Transparent
        Me.ucGamma.Location = New System.Drawing.Point(298, 129)
        Me.ucGamma.Margin = New System.Windows.Forms.Padding(0)
        Me.ucGamma.Name = "ucGamma"
        Me.ucGamma.Size = New System.Drawing.Size(155, 24)
        Me.ucGamma.TabIndex = 0
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Symbol", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label10.Location = New System.Drawing.Point(171, 129)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(15, 19)
        Me.Label10.TabIndex = 1
        Me.Label10.Text = "g"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(15, 133)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(177, 13)
        Me.Label11.TabIndex = 1
        Me.Label11.Text = "Peso specifico in condizioni naturali,"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Symbol", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label12.Location = New System.Drawing.Point(259, 129)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(15, 19)
        Me.Label12.TabIndex = 1
        Me.Label12.Text = "g"
        '
        'ucSr
        '
        Me.ucSr.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucSr.BackColor = System.Drawing.Color.Transparent
        Me.ucSr.Location = New System.Drawing.Point(298, 105)
        Me.ucSr.Margin = New System.Windows.Forms.Padding(0)
        Me.ucSr.Name = "ucSr"
        Me.ucSr.Size = New System.Drawing.Size(155, 24)
        Me.ucSr.TabIndex = 0
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(15, 110)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(120, 13)
        Me.Label13.TabIndex = 1
        Me.Label13.Text = "Grado di saturazione, Sr"
        '
        'ucGammaSat
        '
        Me.ucGammaSat.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucGammaSat.BackColor = System.Drawing.Color.Transparent
        Me.ucGammaSat.Location = New System.Drawing.Point(298, 225)
        Me.ucGammaSat.Margin = New System.Windows.Forms.Padding(0)
        Me.ucGammaSat.Name = "ucGammaSat"
        Me.ucGammaSat.Size = New System.Drawing.Size(155, 24)
        Me.ucGammaSat.TabIndex = 0
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(15, 229)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(208, 13)
        Me.Label14.TabIndex = 1
        Me.Label14.Text = "Peso specifico in condizioni di saturazione,"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Symbol", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label15.Location = New System.Drawing.Point(257, 225)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(15, 19)
        Me.Label15.TabIndex = 1
        Me.Label15.Text = "g"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.Location = New System.Drawing.Point(265, 237)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(21, 13)
        Me.Label16.TabIndex = 1
        Me.Label16.Text = "sat"
        '
        'ucGammaEff
        '
        Me.ucGammaEff.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucGammaEff.BackColor = System.Drawing.Color.Transparent
        Me.ucGammaEff.Location = New System.Drawing.Point(298, 201)
        Me.ucGammaEff.Margin = New System.Windows.Forms.Padding(0)
        Me.ucGammaEff.Name = "ucGammaEff"
        Me.ucGammaEff.Size = New System.Drawing.Size(155, 24)
        Me.ucGammaEff.TabIndex = 0
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(15, 205)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(117, 13)
        Me.Label17.TabIndex = 1
        Me.Label17.Text = "Peso specifico efficace"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Symbol", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label18.Location = New System.Drawing.Point(257, 201)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(15, 19)
        Me.Label18.TabIndex = 1
        Me.Label18.Text = "g"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.BackColor = System.Drawing.Color.Transparent
        Me.Label19.Location = New System.Drawing.Point(265, 211)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(19, 13)
        Me.Label19.TabIndex = 1
        Me.Label19.Text = "eff"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(166, 265)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(159, 43)
        Me.Button1.TabIndex = 2
        Me.Button1.Text = "Chiudi"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'ucAcquaSat
        '
        Me.ucAcquaSat.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucAcquaSat.BackColor = System.Drawing.Color.Transparent
        Me.ucAcquaSat.Location = New System.Drawing.Point(298, 81)
        Me.ucAcquaSat.Margin = New System.Windows.Forms.Padding(0)
        Me.ucAcquaSat.Name = "ucAcquaSat"
        Me.ucAcquaSat.Size = New System.Drawing.Size(155, 24)
        Me.ucAcquaSat.TabIndex = 0
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(15, 86)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(262, 13)
        Me.Label20.TabIndex = 1
        Me.Label20.Text = "Contenuto d'acqua in condizioni di saturazione, Wmax"
        '
        'frmDettagliParametriTerreno
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(491, 320)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ucGamma)
        Me.Controls.Add(Me.ucGammaD)
        Me.Controls.Add(Me.ucAcquaSat)
        Me.Controls.Add(Me.ucAcqua)
        Me.Controls.Add(Me.ucGammaS)
        Me.Controls.Add(Me.ucGammaEff)
        Me.Controls.Add(Me.ucGammaSat)
        Me.Controls.Add(Me.ucIndicePori)
        Me.Controls.Add(Me.ucSr)
        Me.Controls.Add(Me.ucPorosita)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmDettagliParametriTerreno"
        Me.Text = "Altri parametri geotecnci"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ucPorosita As _3DMCore.UnitsControl
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ucIndicePori As _3DMCore.UnitsControl
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ucGammaS As _3DMCore.UnitsControl
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ucAcqua As _3DMCore.UnitsControl
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents ucGammaD As _3DMCore.UnitsControl
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents ucGamma As _3DMCore.UnitsControl
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents ucSr As _3DMCore.UnitsControl
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents ucGammaSat As _3DMCore.UnitsControl
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents ucGammaEff As _3DMCore.UnitsControl
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents ucAcquaSat As _3DMCore.UnitsControl
    Friend WithEvents Label20 As System.Windows.Forms.Label
End Class
