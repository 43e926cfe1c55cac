<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmVertex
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
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.UnitsControl7 = New _3DMCore.UnitsControl()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.UnitsControl8 = New _3DMCore.UnitsControl()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.UnitsControl9 = New _3DMCore.UnitsControl()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.UnitsControl10 = New _3DMCore.UnitsControl()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.UnitsControl11 = New _3DMCore.UnitsControl()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.UnitsControl12 = New _3DMCore.UnitsControl()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.UnitsControl13 = New _3DMCore.UnitsControl()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.UnitsControl14 = New _3DMCore.UnitsControl()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.UnitsControl15 = New _3DMCore.UnitsControl()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.UnitsControl16 = New _3DMCore.UnitsControl()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.UnitsControl17 = New _3DMCore.UnitsControl()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.UnitsControl18 = New _3DMCore.UnitsControl()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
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
        Me.GroupBox1.Location = New System.Drawing.Point(12, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(684, 128)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Coordinate e Componenti della normale al Nodo 1"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(457, 92)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(24, 13)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "nz="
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
        Me.Label5.Size = New System.Drawing.Size(24, 13)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "ny="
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
        Me.Label6.Size = New System.Drawing.Size(24, 13)
        Me.Label6.TabIndex = 7
        Me.Label6.Text = "nx="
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
        Me.Label3.Size = New System.Drawing.Size(20, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Z="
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
        Me.Label2.Size = New System.Drawing.Size(20, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Y="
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
        Me.Label1.Size = New System.Drawing.Size(20, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "X="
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
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.UnitsControl7)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.UnitsControl8)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.UnitsControl9)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.UnitsControl10)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Controls.Add(Me.UnitsControl11)
        Me.GroupBox2.Controls.Add(Me.Label12)
        Me.GroupBox2.Controls.Add(Me.UnitsControl12)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 142)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(684, 128)
        Me.GroupBox2.TabIndex = 12
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Coordinate e Componenti della normale al Nodo 2"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(457, 92)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(24, 13)
        Me.Label7.TabIndex = 11
        Me.Label7.Text = "nz="
        '
        'UnitsControl7
        '
        Me.UnitsControl7.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl7.BackColor = System.Drawing.Color.Transparent
        Me.UnitsControl7.Location = New System.Drawing.Point(475, 75)
        Me.UnitsControl7.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl7.Name = "UnitsControl7"
        Me.UnitsControl7.Size = New System.Drawing.Size(201, 43)
        Me.UnitsControl7.TabIndex = 10
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(230, 92)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(24, 13)
        Me.Label8.TabIndex = 9
        Me.Label8.Text = "ny="
        '
        'UnitsControl8
        '
        Me.UnitsControl8.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl8.BackColor = System.Drawing.Color.Transparent
        Me.UnitsControl8.Location = New System.Drawing.Point(248, 75)
        Me.UnitsControl8.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl8.Name = "UnitsControl8"
        Me.UnitsControl8.Size = New System.Drawing.Size(201, 43)
        Me.UnitsControl8.TabIndex = 8
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(6, 92)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(24, 13)
        Me.Label9.TabIndex = 7
        Me.Label9.Text = "nx="
        '
        'UnitsControl9
        '
        Me.UnitsControl9.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl9.BackColor = System.Drawing.Color.Transparent
        Me.UnitsControl9.Location = New System.Drawing.Point(24, 75)
        Me.UnitsControl9.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl9.Name = "UnitsControl9"
        Me.UnitsControl9.Size = New System.Drawing.Size(201, 43)
        Me.UnitsControl9.TabIndex = 6
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(457, 49)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(20, 13)
        Me.Label10.TabIndex = 5
        Me.Label10.Text = "Z="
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
        Me.Label11.Size = New System.Drawing.Size(20, 13)
        Me.Label11.TabIndex = 3
        Me.Label11.Text = "Y="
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
        Me.Label12.Size = New System.Drawing.Size(20, 13)
        Me.Label12.TabIndex = 1
        Me.Label12.Text = "X="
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
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label13)
        Me.GroupBox3.Controls.Add(Me.UnitsControl13)
        Me.GroupBox3.Controls.Add(Me.Label14)
        Me.GroupBox3.Controls.Add(Me.UnitsControl14)
        Me.GroupBox3.Controls.Add(Me.Label15)
        Me.GroupBox3.Controls.Add(Me.UnitsControl15)
        Me.GroupBox3.Controls.Add(Me.Label16)
        Me.GroupBox3.Controls.Add(Me.UnitsControl16)
        Me.GroupBox3.Controls.Add(Me.Label17)
        Me.GroupBox3.Controls.Add(Me.UnitsControl17)
        Me.GroupBox3.Controls.Add(Me.Label18)
        Me.GroupBox3.Controls.Add(Me.UnitsControl18)
        Me.GroupBox3.Location = New System.Drawing.Point(12, 276)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(684, 128)
        Me.GroupBox3.TabIndex = 13
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Coordinate e Componenti della normale al Nodo 3"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(457, 92)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(24, 13)
        Me.Label13.TabIndex = 11
        Me.Label13.Text = "nz="
        '
        'UnitsControl13
        '
        Me.UnitsControl13.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl13.BackColor = System.Drawing.Color.Transparent
        Me.UnitsControl13.Location = New System.Drawing.Point(475, 75)
        Me.UnitsControl13.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl13.Name = "UnitsControl13"
        Me.UnitsControl13.Size = New System.Drawing.Size(201, 43)
        Me.UnitsControl13.TabIndex = 10
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(230, 92)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(24, 13)
        Me.Label14.TabIndex = 9
        Me.Label14.Text = "ny="
        '
        'UnitsControl14
        '
        Me.UnitsControl14.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl14.BackColor = System.Drawing.Color.Transparent
        Me.UnitsControl14.Location = New System.Drawing.Point(248, 75)
        Me.UnitsControl14.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl14.Name = "UnitsControl14"
        Me.UnitsControl14.Size = New System.Drawing.Size(201, 43)
        Me.UnitsControl14.TabIndex = 8
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(6, 92)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(24, 13)
        Me.Label15.TabIndex = 7
        Me.Label15.Text = "nx="
        '
        'UnitsControl15
        '
        Me.UnitsControl15.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl15.BackColor = System.Drawing.Color.Transparent
        Me.UnitsControl15.Location = New System.Drawing.Point(24, 75)
        Me.UnitsControl15.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl15.Name = "UnitsControl15"
        Me.UnitsControl15.Size = New System.Drawing.Size(201, 43)
        Me.UnitsControl15.TabIndex = 6
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(457, 49)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(20, 13)
        Me.Label16.TabIndex = 5
        Me.Label16.Text = "Z="
        '
        'UnitsControl16
        '
        Me.UnitsControl16.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl16.BackColor = System.Drawing.Color.Transparent
        Me.UnitsControl16.Location = New System.Drawing.Point(475, 32)
        Me.UnitsControl16.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl16.Name = "UnitsControl16"
        Me.UnitsControl16.Size = New System.Drawing.Size(201, 43)
        Me.UnitsControl16.TabIndex = 4
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(230, 49)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(20, 13)
        Me.Label17.TabIndex = 3
        Me.Label17.Text = "Y="
        '
        'UnitsControl17
        '
        Me.UnitsControl17.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl17.BackColor = System.Drawing.Color.Transparent
        Me.UnitsControl17.Location = New System.Drawing.Point(248, 32)
        Me.UnitsControl17.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl17.Name = "UnitsControl17"
        Me.UnitsControl17.Size = New System.Drawing.Size(201, 43)
        Me.UnitsControl17.TabIndex = 2
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(6, 49)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(20, 13)
        Me.Label18.TabIndex = 1
        Me.Label18.Text = "X="
        '
        'UnitsControl18
        '
        Me.UnitsControl18.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl18.BackColor = System.Drawing.Color.Transparent
        Me.UnitsControl18.Location = New System.Drawing.Point(24, 32)
        Me.UnitsControl18.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl18.Name = "UnitsControl18"
        Me.UnitsControl18.Size = New System.Drawing.Size(201, 43)
        Me.UnitsControl18.TabIndex = 0
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(306, 410)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 14
        Me.Button1.Text = "Inserisci"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'FrmQuad
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(703, 447)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "FrmQuad"
        Me.Text = "FrmQuad"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents UnitsControl1 As _3DMCore.UnitsControl
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents UnitsControl4 As _3DMCore.UnitsControl
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents UnitsControl5 As _3DMCore.UnitsControl
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents UnitsControl6 As _3DMCore.UnitsControl
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents UnitsControl3 As _3DMCore.UnitsControl
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents UnitsControl2 As _3DMCore.UnitsControl
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents UnitsControl7 As _3DMCore.UnitsControl
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents UnitsControl8 As _3DMCore.UnitsControl
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents UnitsControl9 As _3DMCore.UnitsControl
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents UnitsControl10 As _3DMCore.UnitsControl
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents UnitsControl11 As _3DMCore.UnitsControl
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents UnitsControl12 As _3DMCore.UnitsControl
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents UnitsControl13 As _3DMCore.UnitsControl
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents UnitsControl14 As _3DMCore.UnitsControl
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents UnitsControl15 As _3DMCore.UnitsControl
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents UnitsControl16 As _3DMCore.UnitsControl
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents UnitsControl17 As _3DMCore.UnitsControl
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents UnitsControl18 As _3DMCore.UnitsControl
    Friend WithEvents Button1 As System.Windows.Forms.Button
End Class
