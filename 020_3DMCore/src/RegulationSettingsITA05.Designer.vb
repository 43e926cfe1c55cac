<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RegulationSettingsITA05
    Inherits ThemeManagementUI.FormBase

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Field richiesta da Progettazione Finestre.
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Finestre
    'Può essere modificata utilizzando Progettazione Finestre.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Soil = New System.Windows.Forms.ComboBox()
        Me.Zone = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Importance = New System.Windows.Forms.ComboBox()
        Me.Existing = New System.Windows.Forms.RadioButton()
        Me.NewBuild = New System.Windows.Forms.RadioButton()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Soil
        '
        Me.Soil.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Soil.FormattingEnabled = True
        Me.Soil.Items.AddRange(New Object() {"A - Formazioni litoidi o suoli omogenei molto rigidi", "B - Depositi di sabbie o ghiaie molto addensate o argille molto consistenti ", "C - Depositi di sabbie e ghiaie mediamente addensate o di argille di media consistenza", "D - Depositi di terreni granulari da sciolti a poco addensati oppure coesivi da poco a mediamente consistenti", "E - Profili di terreno costituiti da strati superficiali alluvionali"})
        Me.Soil.Location = New System.Drawing.Point(153, 405)
        Me.Soil.Name = "Soil"
        Me.Soil.Size = New System.Drawing.Size(457, 21)
        Me.Soil.TabIndex = 12
        '
        'Zone
        '
        Me.Zone.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Zone.FormattingEnabled = True
        Me.Zone.Items.AddRange(New Object() {"1 (ag=0.35 g)", "2 (ag=0.25 g)", "3 (ag=0.15 g)", "4 (ag=0.05 g)"})
        Me.Zone.Location = New System.Drawing.Point(153, 295)
        Me.Zone.Name = "Zone"
        Me.Zone.Size = New System.Drawing.Size(457, 21)
        Me.Zone.TabIndex = 11
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(15, 408)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(34, 13)
        Me.Label8.TabIndex = 9
        Me.Label8.Text = "Suolo"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(15, 298)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(69, 13)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "Zona ralsalix"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(15, 189)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(105, 13)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Fattore di importanza"
        '
        'Importance
        '
        Me.Importance.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Importance.FormattingEnabled = True
        Me.Importance.Items.AddRange(New Object() {"1.0 - Cat. 3: Edificio ordinario", "1.2 - Cat. 2: Edificio importante", "1.4 - Cat. 1: Edificio con importanza di protezione civile"})
        Me.Importance.Location = New System.Drawing.Point(153, 186)
        Me.Importance.Name = "Importance"
        Me.Importance.Size = New System.Drawing.Size(457, 21)
        Me.Importance.TabIndex = 7
        '
        'Existing
        '
        Me.Existing.AutoSize = True
        Me.Existing.Checked = True
        Me.Existing.Location = New System.Drawing.Point(503, 17)
        Me.Existing.Name = "Existing"
        Me.Existing.Size = New System.Drawing.Size(104, 17)
        Me.Existing.TabIndex = 5
        Me.Existing.TabStop = True
        Me.Existing.Text = "Edificio esistente"
        Me.Existing.UseVisualStyleBackColor = True
        '
        'NewBuild
        '
        Me.NewBuild.AutoSize = True
        Me.NewBuild.Location = New System.Drawing.Point(359, 17)
        Me.NewBuild.Name = "NewBuild"
        Me.NewBuild.Size = New System.Drawing.Size(114, 17)
        Me.NewBuild.TabIndex = 6
        Me.NewBuild.Text = "Nuova costruzione"
        Me.NewBuild.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Location = New System.Drawing.Point(12, 12)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(645, 547)
        Me.TabControl1.TabIndex = 13
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.TextBox4)
        Me.TabPage1.Controls.Add(Me.ComboBox1)
        Me.TabPage1.Controls.Add(Me.TextBox3)
        Me.TabPage1.Controls.Add(Me.TextBox2)
        Me.TabPage1.Controls.Add(Me.TextBox1)
        Me.TabPage1.Controls.Add(Me.NewBuild)
        Me.TabPage1.Controls.Add(Me.Soil)
        Me.TabPage1.Controls.Add(Me.Existing)
        Me.TabPage1.Controls.Add(Me.Zone)
        Me.TabPage1.Controls.Add(Me.Importance)
        Me.TabPage1.Controls.Add(Me.Label8)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(637, 521)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(15, 213)
        Me.TextBox3.Multiline = True
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.ReadOnly = True
        Me.TextBox3.Size = New System.Drawing.Size(595, 67)
        Me.TextBox3.TabIndex = 15
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(15, 322)
        Me.TextBox2.Multiline = True
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.ReadOnly = True
        Me.TextBox2.Size = New System.Drawing.Size(595, 67)
        Me.TextBox2.TabIndex = 14
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(15, 432)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.Size = New System.Drawing.Size(595, 67)
        Me.TextBox1.TabIndex = 13
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Items.AddRange(New Object() {"Tamponamenti che interferiscono con la deformabilità della stessa", "Tamponamenti progettati in modo da non subire danni a seguito di spostamenti di interpiano", "Struttura portante in muratura ordinaria", "Struttura portante in muratura armata"})
        Me.ComboBox1.Location = New System.Drawing.Point(15, 77)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(595, 21)
        Me.ComboBox1.TabIndex = 16
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 61)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(278, 13)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Classificazione dell'edificio ai fini dello stato limite di danno"
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(15, 104)
        Me.TextBox4.Multiline = True
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.ReadOnly = True
        Me.TextBox4.Size = New System.Drawing.Size(595, 67)
        Me.TextBox4.TabIndex = 17
        '
        'RegulationSettingsITA01
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(682, 562)
        Me.Controls.Add(Me.TabControl1)
        Me.Name = "RegulationSettingsITA01"
        Me.Text = "RegulationSettingsITA01"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Soil As System.Windows.Forms.ComboBox
    Friend WithEvents Zone As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Importance As System.Windows.Forms.ComboBox
    Friend WithEvents Existing As System.Windows.Forms.RadioButton
    Friend WithEvents NewBuild As System.Windows.Forms.RadioButton
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As Label
    Friend WithEvents TextBox4 As TextBox
End Class
