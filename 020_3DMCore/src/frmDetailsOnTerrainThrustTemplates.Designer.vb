<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDetailsOnTerrainThrustTemplates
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
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.ucStot = New _3DMCore.UnitsControl()
        Me.ucAcqua = New _3DMCore.UnitsControl()
        Me.ucS1 = New _3DMCore.UnitsControl()
        Me.UnitsControl1 = New _3DMCore.UnitsControl()
        Me.uch0 = New _3DMCore.UnitsControl()
        Me.uchw = New _3DMCore.UnitsControl()
        Me.uch = New _3DMCore.UnitsControl()
        Me.ucGamma = New _3DMCore.UnitsControl()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.ucPhi = New _3DMCore.UnitsControl()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ShapeContainer1 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer()
        Me.LineShape1 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Controls.Add(Me.UnitsControl1)
        Me.Panel1.Controls.Add(Me.uch0)
        Me.Panel1.Controls.Add(Me.uchw)
        Me.Panel1.Controls.Add(Me.uch)
        Me.Panel1.Controls.Add(Me.ucGamma)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.ucPhi)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.ShapeContainer1)
        Me.Panel1.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel1.Location = New System.Drawing.Point(22, 24)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(909, 551)
        Me.Panel1.TabIndex = 0
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(521, 22)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(371, 508)
        Me.PictureBox1.TabIndex = 4
        Me.PictureBox1.TabStop = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.ucStot)
        Me.GroupBox1.Controls.Add(Me.ucAcqua)
        Me.GroupBox1.Controls.Add(Me.ucS1)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 307)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(474, 224)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Calcolo della spinta"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Segoe UI", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label11.Location = New System.Drawing.Point(95, 168)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(111, 13)
        Me.Label11.TabIndex = 0
        Me.Label11.Text = "Spinta totale, Stot ="
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Segoe UI", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label10.Location = New System.Drawing.Point(29, 101)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(177, 13)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "Spinta della falda acquifera. S2 ="
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Segoe UI", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label8.Location = New System.Drawing.Point(29, 32)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(173, 13)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "Spinta del terreno asciutto, S1 ="
        '
        'ucStot
        '
        Me.ucStot.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucStot.BackColor = System.Drawing.Color.Transparent
        Me.ucStot.Location = New System.Drawing.Point(223, 162)
        Me.ucStot.Margin = New System.Windows.Forms.Padding(0)
        Me.ucStot.Name = "ucStot"
        Me.ucStot.Size = New System.Drawing.Size(187, 30)
        Me.ucStot.TabIndex = 1
        '
        'ucAcqua
        '
        Me.ucAcqua.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucAcqua.BackColor = System.Drawing.Color.Transparent
        Me.ucAcqua.Location = New System.Drawing.Point(223, 93)
        Me.ucAcqua.Margin = New System.Windows.Forms.Padding(0)
        Me.ucAcqua.Name = "ucAcqua"
        Me.ucAcqua.Size = New System.Drawing.Size(187, 30)
        Me.ucAcqua.TabIndex = 1
        '
        'ucS1
        '
        Me.ucS1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucS1.BackColor = System.Drawing.Color.Transparent
        Me.ucS1.Location = New System.Drawing.Point(223, 24)
        Me.ucS1.Margin = New System.Windows.Forms.Padding(0)
        Me.ucS1.Name = "ucS1"
        Me.ucS1.Size = New System.Drawing.Size(187, 30)
        Me.ucS1.TabIndex = 1
        '
        'UnitsControl1
        '
        Me.UnitsControl1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl1.BackColor = System.Drawing.Color.Transparent
        Me.UnitsControl1.Location = New System.Drawing.Point(235, 254)
        Me.UnitsControl1.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl1.Name = "UnitsControl1"
        Me.UnitsControl1.Size = New System.Drawing.Size(187, 30)
        Me.UnitsControl1.TabIndex = 1
        '
        'uch0
        '
        Me.uch0.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.uch0.BackColor = System.Drawing.Color.Transparent
        Me.uch0.Location = New System.Drawing.Point(235, 207)
        Me.uch0.Margin = New System.Windows.Forms.Padding(0)
        Me.uch0.Name = "uch0"
        Me.uch0.Size = New System.Drawing.Size(187, 30)
        Me.uch0.TabIndex = 1
        '
        'uchw
        '
        Me.uchw.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.uchw.BackColor = System.Drawing.Color.Transparent
        Me.uchw.Location = New System.Drawing.Point(235, 159)
        Me.uchw.Margin = New System.Windows.Forms.Padding(0)
        Me.uchw.Name = "uchw"
        Me.uchw.Size = New System.Drawing.Size(187, 30)
        Me.uchw.TabIndex = 1
        '
        'uch
        '
        Me.uch.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.uch.BackColor = System.Drawing.Color.Transparent
        Me.uch.Location = New System.Drawing.Point(235, 111)
        Me.uch.Margin = New System.Windows.Forms.Padding(0)
        Me.uch.Name = "uch"
        Me.uch.Size = New System.Drawing.Size(187, 30)
        Me.uch.TabIndex = 1
        '
        'ucGamma
        '
        Me.ucGamma.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucGamma.BackColor = System.Drawing.Color.Transparent
        Me.ucGamma.Location = New System.Drawing.Point(235, 63)
        Me.ucGamma.Margin = New System.Windows.Forms.Padding(0)
        Me.ucGamma.Name = "ucGamma"
        Me.ucGamma.Size = New System.Drawing.Size(187, 30)
        Me.ucGamma.TabIndex = 1
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Segoe UI", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(19, 259)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(130, 17)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Carico sul terrapieno"
        '
        'ucPhi
        '
        Me.ucPhi.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucPhi.BackColor = System.Drawing.Color.Transparent
        Me.ucPhi.Location = New System.Drawing.Point(235, 15)
        Me.ucPhi.Margin = New System.Windows.Forms.Padding(0)
        Me.ucPhi.Name = "ucPhi"
        Me.ucPhi.Size = New System.Drawing.Size(187, 30)
        Me.ucPhi.TabIndex = 1
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Segoe UI", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(19, 212)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(195, 17)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Quota della base del terrapieno"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Segoe UI", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(19, 165)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(109, 17)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Quota della falda"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Segoe UI", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(19, 118)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(195, 17)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Quota della sommità terrapieno"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(19, 71)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(153, 17)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Peso per unità di volume"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(19, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(104, 17)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Angolo di attrito"
        '
        'ShapeContainer1
        '
        Me.ShapeContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ShapeContainer1.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer1.Name = "ShapeContainer1"
        Me.ShapeContainer1.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.LineShape1})
        Me.ShapeContainer1.Size = New System.Drawing.Size(909, 551)
        Me.ShapeContainer1.TabIndex = 2
        Me.ShapeContainer1.TabStop = False
        '
        'LineShape1
        '
        Me.LineShape1.Name = "LineShape1"
        Me.LineShape1.X1 = 204
        Me.LineShape1.X2 = 448
        Me.LineShape1.Y1 = 458
        Me.LineShape1.Y2 = 458
        '
        'frmDetailsOnTerrainThrustTemplates
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(961, 601)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "frmDetailsOnTerrainThrustTemplates"
        Me.Text = "frmDetailsOnTerrainThrustTemplates"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ucPhi As UnitsControl
    Friend WithEvents Label5 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents uch0 As UnitsControl
    Friend WithEvents uchw As UnitsControl
    Friend WithEvents uch As UnitsControl
    Friend WithEvents ucGamma As UnitsControl
    Friend WithEvents UnitsControl1 As UnitsControl
    Friend WithEvents Label6 As Label
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents Label11 As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents ucStot As UnitsControl
    Friend WithEvents ucAcqua As UnitsControl
    Friend WithEvents ucS1 As UnitsControl
    Friend WithEvents ShapeContainer1 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    Friend WithEvents LineShape1 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents PictureBox1 As PictureBox
End Class
