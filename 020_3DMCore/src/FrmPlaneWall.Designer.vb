<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmPlaneWall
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
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.UnitsControl8 = New _3DMCore.UnitsControl()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.UnitsControl13 = New _3DMCore.UnitsControl()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.UnitsControl4 = New _3DMCore.UnitsControl()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.UnitsControl5 = New _3DMCore.UnitsControl()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.UnitsControl6 = New _3DMCore.UnitsControl()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.UnitsControl3 = New _3DMCore.UnitsControl()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.UnitsControl2 = New _3DMCore.UnitsControl()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.UnitsControl1 = New _3DMCore.UnitsControl()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.UnitsControl7 = New _3DMCore.UnitsControl()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.UnitsControl10 = New _3DMCore.UnitsControl()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.UnitsControl11 = New _3DMCore.UnitsControl()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.UnitsControl12 = New _3DMCore.UnitsControl()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label8)
        Me.GroupBox4.Controls.Add(Me.UnitsControl8)
        Me.GroupBox4.Controls.Add(Me.Label13)
        Me.GroupBox4.Controls.Add(Me.UnitsControl13)
        Me.GroupBox4.Location = New System.Drawing.Point(12, 242)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(458, 90)
        Me.GroupBox4.TabIndex = 8
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Numero di suddivisioni"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(230, 49)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(45, 13)
        Me.Label8.TabIndex = 3
        Me.Label8.Text = "N_vert="
        '
        'UnitsControl8
        '
        Me.UnitsControl8.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl8.BackColor = System.Drawing.Color.Transparent
        Me.UnitsControl8.Location = New System.Drawing.Point(248, 32)
        Me.UnitsControl8.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl8.Name = "UnitsControl8"
        Me.UnitsControl8.Size = New System.Drawing.Size(201, 43)
        Me.UnitsControl8.TabIndex = 2
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(6, 49)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(38, 13)
        Me.Label13.TabIndex = 1
        Me.Label13.Text = "N_ori="
        '
        'UnitsControl13
        '
        Me.UnitsControl13.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl13.BackColor = System.Drawing.Color.Transparent
        Me.UnitsControl13.Location = New System.Drawing.Point(24, 32)
        Me.UnitsControl13.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl13.Name = "UnitsControl13"
        Me.UnitsControl13.Size = New System.Drawing.Size(201, 43)
        Me.UnitsControl13.TabIndex = 0
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.UnitsControl4)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.UnitsControl5)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.UnitsControl6)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.UnitsControl3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.UnitsControl2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.UnitsControl1)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(684, 128)
        Me.GroupBox1.TabIndex = 7
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Coordinate dei punti sulla diagonale della parete"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(457, 92)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(32, 13)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "Z_2="
        '
        'UnitsControl4
        '
        Me.UnitsControl4.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl4.BackColor = System.Drawing.Color.Transparent
        Me.UnitsControl4.Location = New System.Drawing.Point(475, 75)
        Me.UnitsControl4.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl4.Name = "UnitsControl4"
        Me.UnitsControl4.Size = New System.Drawing.Size(201, 43)
        Me.UnitsControl4.TabIndex = 10
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(230, 92)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(32, 13)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "Y_2="
        '
        'UnitsControl5
        '
        Me.UnitsControl5.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl5.BackColor = System.Drawing.Color.Transparent
        Me.UnitsControl5.Location = New System.Drawing.Point(248, 75)
        Me.UnitsControl5.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl5.Name = "UnitsControl5"
        Me.UnitsControl5.Size = New System.Drawing.Size(201, 43)
        Me.UnitsControl5.TabIndex = 8
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(6, 92)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(32, 13)
        Me.Label6.TabIndex = 7
        Me.Label6.Text = "X_2="
        '
        'UnitsControl6
        '
        Me.UnitsControl6.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl6.BackColor = System.Drawing.Color.Transparent
        Me.UnitsControl6.Location = New System.Drawing.Point(24, 75)
        Me.UnitsControl6.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl6.Name = "UnitsControl6"
        Me.UnitsControl6.Size = New System.Drawing.Size(201, 43)
        Me.UnitsControl6.TabIndex = 6
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(457, 49)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(32, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Z_1="
        '
        'UnitsControl3
        '
        Me.UnitsControl3.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl3.BackColor = System.Drawing.Color.Transparent
        Me.UnitsControl3.Location = New System.Drawing.Point(475, 32)
        Me.UnitsControl3.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl3.Name = "UnitsControl3"
        Me.UnitsControl3.Size = New System.Drawing.Size(201, 43)
        Me.UnitsControl3.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(230, 49)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(32, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Y_1="
        '
        'UnitsControl2
        '
        Me.UnitsControl2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl2.BackColor = System.Drawing.Color.Transparent
        Me.UnitsControl2.Location = New System.Drawing.Point(248, 32)
        Me.UnitsControl2.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl2.Name = "UnitsControl2"
        Me.UnitsControl2.Size = New System.Drawing.Size(201, 43)
        Me.UnitsControl2.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 49)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(32, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "X_1="
        '
        'UnitsControl1
        '
        Me.UnitsControl1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl1.BackColor = System.Drawing.Color.Transparent
        Me.UnitsControl1.Location = New System.Drawing.Point(24, 32)
        Me.UnitsControl1.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl1.Name = "UnitsControl1"
        Me.UnitsControl1.Size = New System.Drawing.Size(201, 43)
        Me.UnitsControl1.TabIndex = 0
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(289, 338)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(118, 38)
        Me.Button1.TabIndex = 9
        Me.Button1.Text = "Genera volta"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.UnitsControl7)
        Me.GroupBox2.Location = New System.Drawing.Point(476, 242)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(220, 90)
        Me.GroupBox2.TabIndex = 15
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Spessore"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(6, 49)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(18, 13)
        Me.Label7.TabIndex = 1
        Me.Label7.Text = "s="
        '
        'UnitsControl7
        '
        Me.UnitsControl7.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl7.BackColor = System.Drawing.Color.Transparent
        Me.UnitsControl7.Location = New System.Drawing.Point(24, 32)
        Me.UnitsControl7.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl7.Name = "UnitsControl7"
        Me.UnitsControl7.Size = New System.Drawing.Size(201, 43)
        Me.UnitsControl7.TabIndex = 0
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Controls.Add(Me.UnitsControl10)
        Me.GroupBox3.Controls.Add(Me.Label11)
        Me.GroupBox3.Controls.Add(Me.UnitsControl11)
        Me.GroupBox3.Controls.Add(Me.Label12)
        Me.GroupBox3.Controls.Add(Me.UnitsControl12)
        Me.GroupBox3.Location = New System.Drawing.Point(12, 146)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(684, 90)
        Me.GroupBox3.TabIndex = 3
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Versore normale alla parete"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(457, 49)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(30, 13)
        Me.Label10.TabIndex = 5
        Me.Label10.Text = "n_z="
        '
        'UnitsControl10
        '
        Me.UnitsControl10.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl10.BackColor = System.Drawing.Color.Transparent
        Me.UnitsControl10.Location = New System.Drawing.Point(475, 32)
        Me.UnitsControl10.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl10.Name = "UnitsControl10"
        Me.UnitsControl10.Size = New System.Drawing.Size(201, 43)
        Me.UnitsControl10.TabIndex = 4
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(230, 49)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(30, 13)
        Me.Label11.TabIndex = 3
        Me.Label11.Text = "n_y="
        '
        'UnitsControl11
        '
        Me.UnitsControl11.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl11.BackColor = System.Drawing.Color.Transparent
        Me.UnitsControl11.Location = New System.Drawing.Point(248, 32)
        Me.UnitsControl11.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl11.Name = "UnitsControl11"
        Me.UnitsControl11.Size = New System.Drawing.Size(201, 43)
        Me.UnitsControl11.TabIndex = 2
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(6, 49)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(30, 13)
        Me.Label12.TabIndex = 1
        Me.Label12.Text = "n_x="
        '
        'UnitsControl12
        '
        Me.UnitsControl12.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl12.BackColor = System.Drawing.Color.Transparent
        Me.UnitsControl12.Location = New System.Drawing.Point(24, 32)
        Me.UnitsControl12.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl12.Name = "UnitsControl12"
        Me.UnitsControl12.Size = New System.Drawing.Size(201, 43)
        Me.UnitsControl12.TabIndex = 0
        '
        'FrmPlaneWall
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(719, 386)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "FrmPlaneWall"
        Me.Text = "Parete Piana"
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents Label8 As Label
    Friend WithEvents UnitsControl8 As UnitsControl
    Friend WithEvents Label13 As Label
    Friend WithEvents UnitsControl13 As UnitsControl
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents Label4 As Label
    Friend WithEvents UnitsControl4 As UnitsControl
    Friend WithEvents Label5 As Label
    Friend WithEvents UnitsControl5 As UnitsControl
    Friend WithEvents Label6 As Label
    Friend WithEvents UnitsControl6 As UnitsControl
    Friend WithEvents Label3 As Label
    Friend WithEvents UnitsControl3 As UnitsControl
    Friend WithEvents Label2 As Label
    Friend WithEvents UnitsControl2 As UnitsControl
    Friend WithEvents Label1 As Label
    Friend WithEvents UnitsControl1 As UnitsControl
    Friend WithEvents Button1 As Button
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents Label7 As Label
    Friend WithEvents UnitsControl7 As UnitsControl
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents Label10 As Label
    Friend WithEvents UnitsControl10 As UnitsControl
    Friend WithEvents Label11 As Label
    Friend WithEvents UnitsControl11 As UnitsControl
    Friend WithEvents Label12 As Label
    Friend WithEvents UnitsControl12 As UnitsControl
End Class
