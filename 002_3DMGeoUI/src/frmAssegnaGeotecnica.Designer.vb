<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAssegnaGeotecnica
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAssegnaGeotecnica))
        Me.cStratigrafia = New _3DMCore.cFormatInput()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ucProfondita = New _3DMCore.UnitsControl()
        Me.ucInclPC = New _3DMCore.UnitsControl()
        Me.UcInclPF = New _3DMCore.UnitsControl()
        Me.Accetta = New System.Windows.Forms.Button()
        Me.Annulla = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cbTypeFoundation = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'cStratigrafia
        '
        Me.cStratigrafia.AutoSize = True
        Me.cStratigrafia.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cStratigrafia.BackColor = System.Drawing.Color.Transparent
        Me.cStratigrafia.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cStratigrafia.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cStratigrafia.Location = New System.Drawing.Point(285, 60)
        Me.cStratigrafia.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cStratigrafia.Name = "cStratigrafia"
        Me.cStratigrafia.Size = New System.Drawing.Size(242, 55)
        Me.cStratigrafia.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(31, 79)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(225, 17)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Stratigrafia del terreno di fondazione"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(31, 28)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(485, 17)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Assegna i seguenti parametri alla linea di pianta per le verifiche geotecniche:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(31, 126)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(277, 34)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Profondità del piano di posa della fondazione" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "rispetto al pian" & _
    "o di campagna"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(31, 178)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(269, 34)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "Inclinazione del piano di campagna" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "[il valore deve essere compreso" & _
    " tra 0° e 44°]"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(31, 226)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(283, 34)
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "Inclinazione del piano di posa della fondazione" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "[il valore deve " & _
    "essere compreso tra 0° e 44°]"
        '
        'ucProfondita
        '
        Me.ucProfondita.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucProfondita.BackColor = System.Drawing.Color.Transparent
        Me.ucProfondita.Location = New System.Drawing.Point(328, 126)
        Me.ucProfondita.Margin = New System.Windows.Forms.Padding(0)
        Me.ucProfondita.Name = "ucProfondita"
        Me.ucProfondita.Size = New System.Drawing.Size(201, 43)
        Me.ucProfondita.TabIndex = 2
        '
        'ucInclPC
        '
        Me.ucInclPC.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucInclPC.BackColor = System.Drawing.Color.Transparent
        Me.ucInclPC.Location = New System.Drawing.Point(328, 174)
        Me.ucInclPC.Margin = New System.Windows.Forms.Padding(0)
        Me.ucInclPC.Name = "ucInclPC"
        Me.ucInclPC.Size = New System.Drawing.Size(201, 43)
        Me.ucInclPC.TabIndex = 2
        '
        'UcInclPF
        '
        Me.UcInclPF.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UcInclPF.BackColor = System.Drawing.Color.Transparent
        Me.UcInclPF.Location = New System.Drawing.Point(328, 222)
        Me.UcInclPF.Margin = New System.Windows.Forms.Padding(0)
        Me.UcInclPF.Name = "UcInclPF"
        Me.UcInclPF.Size = New System.Drawing.Size(201, 43)
        Me.UcInclPF.TabIndex = 2
        '
        'Accetta
        '
        Me.Accetta.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Accetta.Location = New System.Drawing.Point(308, 445)
        Me.Accetta.Name = "Accetta"
        Me.Accetta.Size = New System.Drawing.Size(176, 48)
        Me.Accetta.TabIndex = 4
        Me.Accetta.Text = "Accetta e chiudi"
        Me.Accetta.UseVisualStyleBackColor = True
        '
        'Annulla
        '
        Me.Annulla.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Annulla.Location = New System.Drawing.Point(84, 445)
        Me.Annulla.Name = "Annulla"
        Me.Annulla.Size = New System.Drawing.Size(176, 48)
        Me.Annulla.TabIndex = 4
        Me.Annulla.Text = "Annulla"
        Me.Annulla.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(12, 25)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(258, 34)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "Tipo di fondazione (parametro necessario " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "nel metodo di Skempton-B" & _
    "jerrum)"
        '
        'cbTypeFoundation
        '
        Me.cbTypeFoundation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbTypeFoundation.FormattingEnabled = True
        Me.cbTypeFoundation.Items.AddRange(New Object() {"Rigida", "Deformabile"})
        Me.cbTypeFoundation.Location = New System.Drawing.Point(309, 31)
        Me.cbTypeFoundation.Name = "cbTypeFoundation"
        Me.cbTypeFoundation.Size = New System.Drawing.Size(201, 21)
        Me.cbTypeFoundation.TabIndex = 5
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.SystemColors.Info
        Me.Label8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label8.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(21, 77)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(463, 53)
        Me.Label8.TabIndex = 1
        Me.Label8.Text = "Attenzione:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Si precisa che la definizione di questo para" & _
    "metro non modifica il comportamento " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "strutturale del modello di calc" & _
    "olo globale."
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cbTypeFoundation)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Location = New System.Drawing.Point(19, 276)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(524, 150)
        Me.GroupBox1.TabIndex = 6
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Metodo di Skempton-Bjerrum"
        '
        'frmAssegnaGeotecnica
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(569, 511)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Annulla)
        Me.Controls.Add(Me.Accetta)
        Me.Controls.Add(Me.UcInclPF)
        Me.Controls.Add(Me.ucInclPC)
        Me.Controls.Add(Me.ucProfondita)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cStratigrafia)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAssegnaGeotecnica"
        Me.Text = "Assegna i parametri geotecnici alla linea di pianta"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cStratigrafia As _3DMCore.cFormatInput
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ucProfondita As _3DMCore.UnitsControl
    Friend WithEvents ucInclPC As _3DMCore.UnitsControl
    Friend WithEvents UcInclPF As _3DMCore.UnitsControl
    Friend WithEvents Accetta As System.Windows.Forms.Button
    Friend WithEvents Annulla As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cbTypeFoundation As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
End Class
