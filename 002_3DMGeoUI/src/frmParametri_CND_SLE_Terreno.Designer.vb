<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmParametri_CND_SLE_Terreno
    Inherits ThemeManagementUI.FormBase

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.GroupBoxEdom = New System.Windows.Forms.GroupBox()
        Me.ucEed1 = New _3DMCore.UnitsControl()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.cbCalcolaEu = New System.Windows.Forms.CheckBox()
        Me.ucA = New _3DMCore.UnitsControl()
        Me.ucEu = New _3DMCore.UnitsControl()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBoxPS = New System.Windows.Forms.GroupBox()
        Me.cPStype = New System.Windows.Forms.ComboBox()
        Me.ucRc = New _3DMCore.UnitsControl()
        Me.ucR0 = New _3DMCore.UnitsControl()
        Me.ucEed3 = New _3DMCore.UnitsControl()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.GroupBoxSB = New System.Windows.Forms.GroupBox()
        Me.ucEed2 = New _3DMCore.UnitsControl()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.GroupBoxEdom.SuspendLayout()
        Me.GroupBoxPS.SuspendLayout()
        Me.GroupBoxSB.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(292, 211)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(159, 43)
        Me.Button1.TabIndex = 2
        Me.Button1.Text = "Accetta e chiudi"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'GroupBoxEdom
        '
        Me.GroupBoxEdom.Controls.Add(Me.ucEed1)
        Me.GroupBoxEdom.Controls.Add(Me.Label18)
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
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(20, 48)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(177, 13)
        Me.Label18.TabIndex = 0
        Me.Label18.Text = "Modulo di elasticità edometrico, Eed"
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
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(25, 118)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(127, 13)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Parametro A di Skempton"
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
        'GroupBoxPS
        '
        Me.GroupBoxPS.Controls.Add(Me.cPStype)
        Me.GroupBoxPS.Controls.Add(Me.ucRc)
        Me.GroupBoxPS.Controls.Add(Me.ucR0)
        Me.GroupBoxPS.Controls.Add(Me.ucEed3)
        Me.GroupBoxPS.Controls.Add(Me.Label10)
        Me.GroupBoxPS.Controls.Add(Me.Label9)
        Me.GroupBoxPS.Controls.Add(Me.Label8)
        Me.GroupBoxPS.Controls.Add(Me.Label5)
        Me.GroupBoxPS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBoxPS.Location = New System.Drawing.Point(0, 0)
        Me.GroupBoxPS.Name = "GroupBoxPS"
        Me.GroupBoxPS.Size = New System.Drawing.Size(525, 180)
        Me.GroupBoxPS.TabIndex = 4
        Me.GroupBoxPS.TabStop = False
        Me.GroupBoxPS.Text = "Metodo di Padfield e Sharrock"
        '
        'cPStype
        '
        Me.cPStype.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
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
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(5, 141)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(304, 13)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "Rapporto tra il cedimento di consolidazione e quello edometrico"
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
        Me.GroupBoxSB.Size = New System.Drawing.Size(388, 100)
        Me.GroupBoxSB.TabIndex = 3
        Me.GroupBoxSB.TabStop = False
        Me.GroupBoxSB.Text = "Metodo di Skempton e Bjerrum"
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
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(25, 38)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(177, 13)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "Modulo di elasticità edometrico, Eed"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Location = New System.Drawing.Point(15, 12)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.GroupBoxEdom)
        Me.SplitContainer1.Panel1Collapsed = True
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.Size = New System.Drawing.Size(525, 180)
        Me.SplitContainer1.SplitterDistance = 326
        Me.SplitContainer1.TabIndex = 5
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.GroupBoxSB)
        Me.SplitContainer2.Panel1Collapsed = True
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.GroupBoxPS)
        Me.SplitContainer2.Size = New System.Drawing.Size(525, 180)
        Me.SplitContainer2.SplitterDistance = 388
        Me.SplitContainer2.TabIndex = 5
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(105, 211)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(159, 43)
        Me.Button2.TabIndex = 2
        Me.Button2.Text = "Annulla e chiudi"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'frmParametri_CND_SLE_Terreno
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(557, 275)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmParametri_CND_SLE_Terreno"
        Me.Text = "Terreni a grana fine - parametri geotecnici per le verifiche agli SLE"
        Me.GroupBoxEdom.ResumeLayout(False)
        Me.GroupBoxEdom.PerformLayout()
        Me.GroupBoxPS.ResumeLayout(False)
        Me.GroupBoxPS.PerformLayout()
        Me.GroupBoxSB.ResumeLayout(False)
        Me.GroupBoxSB.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Button1 As Button
    Friend WithEvents GroupBoxEdom As GroupBox
    Friend WithEvents ucEed1 As _3DMCore.UnitsControl
    Friend WithEvents Label18 As Label
    Friend WithEvents GroupBoxPS As GroupBox
    Friend WithEvents ucEu As _3DMCore.UnitsControl
    Friend WithEvents cbCalcolaEu As CheckBox
    Friend WithEvents ucA As _3DMCore.UnitsControl
    Friend WithEvents Label3 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents GroupBoxSB As GroupBox
    Friend WithEvents ucEed2 As _3DMCore.UnitsControl
    Friend WithEvents Label7 As Label
    Friend WithEvents cPStype As ComboBox
    Friend WithEvents ucRc As _3DMCore.UnitsControl
    Friend WithEvents ucR0 As _3DMCore.UnitsControl
    Friend WithEvents ucEed3 As _3DMCore.UnitsControl
    Friend WithEvents Label10 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents SplitContainer2 As SplitContainer
    Friend WithEvents Button2 As Button
End Class
