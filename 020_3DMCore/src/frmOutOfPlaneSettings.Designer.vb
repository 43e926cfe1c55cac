<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOutOfPlaneSettings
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOutOfPlaneSettings))
        Button1 = New System.Windows.Forms.Button()
        Label1 = New System.Windows.Forms.Label()
        GroupBox1 = New System.Windows.Forms.GroupBox()
        UnitsControl3 = New UnitsControl()
        RadioButton2 = New System.Windows.Forms.RadioButton()
        Label6 = New System.Windows.Forms.Label()
        RadioButton1 = New System.Windows.Forms.RadioButton()
        ComboBox2 = New System.Windows.Forms.ComboBox()
        Label5 = New System.Windows.Forms.Label()
        Label4 = New System.Windows.Forms.Label()
        GroupBox2 = New System.Windows.Forms.GroupBox()
        ComboBox1 = New System.Windows.Forms.ComboBox()
        Label3 = New System.Windows.Forms.Label()
        GroupBox3 = New System.Windows.Forms.GroupBox()
        UnitsControl1 = New UnitsControl()
        GroupBox4 = New System.Windows.Forms.GroupBox()
        UnitsControl2 = New UnitsControl()
        RadioButton5 = New System.Windows.Forms.RadioButton()
        Label8 = New System.Windows.Forms.Label()
        Label2 = New System.Windows.Forms.Label()
        RadioButton4 = New System.Windows.Forms.RadioButton()
        Label7 = New System.Windows.Forms.Label()
        RadioButton3 = New System.Windows.Forms.RadioButton()
        GroupBox5 = New System.Windows.Forms.GroupBox()
        UnitsControl4 = New UnitsControl()
        Label9 = New System.Windows.Forms.Label()
        GroupBox1.SuspendLayout()
        GroupBox2.SuspendLayout()
        GroupBox3.SuspendLayout()
        GroupBox4.SuspendLayout()
        GroupBox5.SuspendLayout()
        SuspendLayout()
        ' 
        ' Button1
        ' 
        Button1.Location = New System.Drawing.Point(426, 370)
        Button1.Name = "Button1"
        Button1.Size = New System.Drawing.Size(85, 27)
        Button1.TabIndex = 0
        Button1.Text = "OK"
        Button1.UseVisualStyleBackColor = True
        ' 
        ' Label1
        ' 
        Label1.AutoSize = True
        Label1.Location = New System.Drawing.Point(17, 35)
        Label1.Name = "Label1"
        Label1.Size = New System.Drawing.Size(170, 13)
        Label1.TabIndex = 1
        Label1.Text = "Dimensione massima del blocco"
        ' 
        ' GroupBox1
        ' 
        GroupBox1.Controls.Add(UnitsControl3)
        GroupBox1.Controls.Add(RadioButton2)
        GroupBox1.Controls.Add(Label6)
        GroupBox1.Controls.Add(RadioButton1)
        GroupBox1.Controls.Add(ComboBox2)
        GroupBox1.Controls.Add(Label5)
        GroupBox1.Controls.Add(Label4)
        GroupBox1.Location = New System.Drawing.Point(473, 76)
        GroupBox1.Name = "GroupBox1"
        GroupBox1.Size = New System.Drawing.Size(465, 193)
        GroupBox1.TabIndex = 4
        GroupBox1.TabStop = False
        GroupBox1.Text = "Stato limite di Salvaguardia della Vita (SLV)"
        ' 
        ' UnitsControl3
        ' 
        UnitsControl3.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        UnitsControl3.BackColor = System.Drawing.Color.Transparent
        UnitsControl3.Location = New System.Drawing.Point(261, 138)
        UnitsControl3.Margin = New System.Windows.Forms.Padding(0)
        UnitsControl3.Name = "UnitsControl3"
        UnitsControl3.Size = New System.Drawing.Size(189, 35)
        UnitsControl3.TabIndex = 5
        ' 
        ' RadioButton2
        ' 
        RadioButton2.AutoSize = True
        RadioButton2.Location = New System.Drawing.Point(39, 83)
        RadioButton2.Name = "RadioButton2"
        RadioButton2.Size = New System.Drawing.Size(369, 17)
        RadioButton2.TabIndex = 3
        RadioButton2.TabStop = True
        RadioButton2.Text = "Verifica mediante spettro di capacità (analisi cinematica nonlineare)"
        RadioButton2.UseVisualStyleBackColor = True
        ' 
        ' Label6
        ' 
        Label6.AutoSize = True
        Label6.Location = New System.Drawing.Point(220, 149)
        Label6.Name = "Label6"
        Label6.Size = New System.Drawing.Size(25, 13)
        Label6.TabIndex = 1
        Label6.Text = "q ="
        ' 
        ' RadioButton1
        ' 
        RadioButton1.AutoSize = True
        RadioButton1.Location = New System.Drawing.Point(39, 106)
        RadioButton1.Name = "RadioButton1"
        RadioButton1.Size = New System.Drawing.Size(394, 17)
        RadioButton1.TabIndex = 3
        RadioButton1.TabStop = True
        RadioButton1.Text = "Verifica semplificata con fattore di struttura q (analisi cinematica lineare)"
        RadioButton1.UseVisualStyleBackColor = True
        ' 
        ' ComboBox2
        ' 
        ComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        ComboBox2.FormattingEnabled = True
        ComboBox2.Location = New System.Drawing.Point(167, 21)
        ComboBox2.Name = "ComboBox2"
        ComboBox2.Size = New System.Drawing.Size(100, 21)
        ComboBox2.TabIndex = 2
        ' 
        ' Label5
        ' 
        Label5.AutoSize = True
        Label5.Location = New System.Drawing.Point(23, 59)
        Label5.Name = "Label5"
        Label5.Size = New System.Drawing.Size(85, 13)
        Label5.TabIndex = 1
        Label5.Text = "Tipo di verifica:"
        ' 
        ' Label4
        ' 
        Label4.AutoSize = True
        Label4.Location = New System.Drawing.Point(24, 24)
        Label4.Name = "Label4"
        Label4.Size = New System.Drawing.Size(102, 13)
        Label4.TabIndex = 1
        Label4.Text = "Spettro di risposta"
        ' 
        ' GroupBox2
        ' 
        GroupBox2.Controls.Add(ComboBox1)
        GroupBox2.Controls.Add(Label3)
        GroupBox2.Location = New System.Drawing.Point(473, 12)
        GroupBox2.Name = "GroupBox2"
        GroupBox2.Size = New System.Drawing.Size(466, 58)
        GroupBox2.TabIndex = 5
        GroupBox2.TabStop = False
        GroupBox2.Text = "Stato limite di Danno (SLD)"
        ' 
        ' ComboBox1
        ' 
        ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        ComboBox1.FormattingEnabled = True
        ComboBox1.Location = New System.Drawing.Point(167, 32)
        ComboBox1.Name = "ComboBox1"
        ComboBox1.Size = New System.Drawing.Size(100, 21)
        ComboBox1.TabIndex = 2
        ' 
        ' Label3
        ' 
        Label3.AutoSize = True
        Label3.Location = New System.Drawing.Point(23, 35)
        Label3.Name = "Label3"
        Label3.Size = New System.Drawing.Size(102, 13)
        Label3.TabIndex = 1
        Label3.Text = "Spettro di risposta"
        ' 
        ' GroupBox3
        ' 
        GroupBox3.Controls.Add(UnitsControl1)
        GroupBox3.Controls.Add(Label1)
        GroupBox3.Location = New System.Drawing.Point(10, 12)
        GroupBox3.Name = "GroupBox3"
        GroupBox3.Size = New System.Drawing.Size(445, 73)
        GroupBox3.TabIndex = 6
        GroupBox3.TabStop = False
        GroupBox3.Text = "Analisi dei cinematismi"
        ' 
        ' UnitsControl1
        ' 
        UnitsControl1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        UnitsControl1.BackColor = System.Drawing.Color.Transparent
        UnitsControl1.Location = New System.Drawing.Point(231, 23)
        UnitsControl1.Margin = New System.Windows.Forms.Padding(0)
        UnitsControl1.Name = "UnitsControl1"
        UnitsControl1.Size = New System.Drawing.Size(189, 35)
        UnitsControl1.TabIndex = 4
        ' 
        ' GroupBox4
        ' 
        GroupBox4.Controls.Add(UnitsControl2)
        GroupBox4.Controls.Add(RadioButton5)
        GroupBox4.Controls.Add(Label8)
        GroupBox4.Controls.Add(Label2)
        GroupBox4.Controls.Add(RadioButton4)
        GroupBox4.Controls.Add(Label7)
        GroupBox4.Controls.Add(RadioButton3)
        GroupBox4.Location = New System.Drawing.Point(11, 91)
        GroupBox4.Name = "GroupBox4"
        GroupBox4.Size = New System.Drawing.Size(444, 257)
        GroupBox4.TabIndex = 7
        GroupBox4.TabStop = False
        GroupBox4.Text = "Periodo dell'edificio"
        ' 
        ' UnitsControl2
        ' 
        UnitsControl2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        UnitsControl2.BackColor = System.Drawing.Color.Transparent
        UnitsControl2.Location = New System.Drawing.Point(226, 166)
        UnitsControl2.Margin = New System.Windows.Forms.Padding(0)
        UnitsControl2.Name = "UnitsControl2"
        UnitsControl2.Size = New System.Drawing.Size(193, 35)
        UnitsControl2.TabIndex = 5
        ' 
        ' RadioButton5
        ' 
        RadioButton5.AutoSize = True
        RadioButton5.Location = New System.Drawing.Point(22, 132)
        RadioButton5.Name = "RadioButton5"
        RadioButton5.Size = New System.Drawing.Size(340, 17)
        RadioButton5.TabIndex = 3
        RadioButton5.TabStop = True
        RadioButton5.Text = "Stimato (espressione 7.3.5 NTC08):               T1 = 0.05 * H ^ 3/4"
        RadioButton5.UseVisualStyleBackColor = True
        ' 
        ' Label8
        ' 
        Label8.AutoSize = True
        Label8.Font = New System.Drawing.Font("Segoe UI", 10F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CByte(0))
        Label8.ForeColor = System.Drawing.Color.FromArgb(CByte(192), CByte(64), CByte(0))
        Label8.Location = New System.Drawing.Point(100, 38)
        Label8.Name = "Label8"
        Label8.Size = New System.Drawing.Size(21, 19)
        Label8.TabIndex = 1
        Label8.Text = "--"
        ' 
        ' Label2
        ' 
        Label2.AutoSize = True
        Label2.Font = New System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CByte(0))
        Label2.ForeColor = System.Drawing.Color.FromArgb(CByte(192), CByte(64), CByte(0))
        Label2.Location = New System.Drawing.Point(41, 40)
        Label2.Name = "Label2"
        Label2.Size = New System.Drawing.Size(30, 15)
        Label2.TabIndex = 1
        Label2.Text = "T1 ="
        ' 
        ' RadioButton4
        ' 
        RadioButton4.AutoSize = True
        RadioButton4.Location = New System.Drawing.Point(22, 176)
        RadioButton4.Name = "RadioButton4"
        RadioButton4.Size = New System.Drawing.Size(79, 17)
        RadioButton4.TabIndex = 3
        RadioButton4.TabStop = True
        RadioButton4.Text = "Assegnato"
        RadioButton4.UseVisualStyleBackColor = True
        ' 
        ' Label7
        ' 
        Label7.AutoSize = True
        Label7.Location = New System.Drawing.Point(180, 178)
        Label7.Name = "Label7"
        Label7.Size = New System.Drawing.Size(30, 13)
        Label7.TabIndex = 1
        Label7.Text = "T1 ="
        ' 
        ' RadioButton3
        ' 
        RadioButton3.AutoSize = True
        RadioButton3.Location = New System.Drawing.Point(22, 86)
        RadioButton3.Name = "RadioButton3"
        RadioButton3.Size = New System.Drawing.Size(204, 17)
        RadioButton3.TabIndex = 3
        RadioButton3.TabStop = True
        RadioButton3.Text = "Determinato dalle analisi pushover"
        RadioButton3.UseVisualStyleBackColor = True
        ' 
        ' GroupBox5
        ' 
        GroupBox5.Controls.Add(UnitsControl4)
        GroupBox5.Controls.Add(Label9)
        GroupBox5.Location = New System.Drawing.Point(473, 275)
        GroupBox5.Name = "GroupBox5"
        GroupBox5.Size = New System.Drawing.Size(465, 73)
        GroupBox5.TabIndex = 8
        GroupBox5.TabStop = False
        GroupBox5.Text = "Verifiche tensionali"
        ' 
        ' UnitsControl4
        ' 
        UnitsControl4.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        UnitsControl4.BackColor = System.Drawing.Color.Transparent
        UnitsControl4.Location = New System.Drawing.Point(261, 22)
        UnitsControl4.Margin = New System.Windows.Forms.Padding(0)
        UnitsControl4.Name = "UnitsControl4"
        UnitsControl4.Size = New System.Drawing.Size(189, 35)
        UnitsControl4.TabIndex = 4
        ' 
        ' Label9
        ' 
        Label9.AutoSize = True
        Label9.Location = New System.Drawing.Point(17, 35)
        Label9.Name = "Label9"
        Label9.Size = New System.Drawing.Size(217, 13)
        Label9.TabIndex = 1
        Label9.Text = "Distanza massima tra le sezioni di verifica"
        ' 
        ' frmOutOfPlaneSettings
        ' 
        AutoScaleDimensions = New System.Drawing.SizeF(6F, 13F)
        AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        ClientSize = New System.Drawing.Size(951, 409)
        Controls.Add(GroupBox5)
        Controls.Add(GroupBox4)
        Controls.Add(GroupBox3)
        Controls.Add(GroupBox2)
        Controls.Add(GroupBox1)
        Controls.Add(Button1)
        Font = New System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CByte(0))
        FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        MaximizeBox = False
        MinimizeBox = False
        Name = "frmOutOfPlaneSettings"
        Text = "Impostazioni per i cinematismi fuori piano"
        GroupBox1.ResumeLayout(False)
        GroupBox1.PerformLayout()
        GroupBox2.ResumeLayout(False)
        GroupBox2.PerformLayout()
        GroupBox3.ResumeLayout(False)
        GroupBox3.PerformLayout()
        GroupBox4.ResumeLayout(False)
        GroupBox4.PerformLayout()
        GroupBox5.ResumeLayout(False)
        GroupBox5.PerformLayout()
        ResumeLayout(False)
    End Sub

    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButton4 As System.Windows.Forms.RadioButton
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents UnitsControl3 As UnitsControl
    Friend WithEvents UnitsControl1 As UnitsControl
    Friend WithEvents UnitsControl2 As UnitsControl
    Friend WithEvents RadioButton5 As System.Windows.Forms.RadioButton
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents UnitsControl4 As UnitsControl
    Friend WithEvents Label9 As System.Windows.Forms.Label
End Class
