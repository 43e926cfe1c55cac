<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ReinforcementToolUserControl2
    Inherits System.Windows.Forms.UserControl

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ReinforcementToolUserControl2))
        Me.EditFormato = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.ToolStrip3 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripButtonEspandi = New System.Windows.Forms.ToolStripButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.ReinforcementLabel = New System.Windows.Forms.Label()
        Me.AllFormatTypeCFI = New _3DMCore.cFormatInput()
        Me.Material_CFormatInput = New _3DMCore.cFormatInput()
        Me.UnitsControl1 = New _3DMCore.UnitsControl()
        Me.EditFormato.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.ToolStrip3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'EditFormato
        '
        Me.EditFormato.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.EditFormato.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.EditFormato.Controls.Add(Me.TableLayoutPanel1)
        Me.EditFormato.Dock = System.Windows.Forms.DockStyle.Fill
        Me.EditFormato.Location = New System.Drawing.Point(0, 0)
        Me.EditFormato.Name = "EditFormato"
        Me.EditFormato.Size = New System.Drawing.Size(300, 326)
        Me.EditFormato.TabIndex = 4
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.GroupBox2, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.ToolStrip3, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.GroupBox1, 0, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 166.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 234.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(298, 324)
        Me.TableLayoutPanel1.TabIndex = 24
        '
        'GroupBox2
        '
        Me.GroupBox2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.GroupBox2.Controls.Add(Me.AllFormatTypeCFI)
        Me.GroupBox2.Controls.Add(Me.ReinforcementLabel)
        Me.GroupBox2.Controls.Add(Me.ComboBox1)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.Location = New System.Drawing.Point(3, 199)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(292, 123)
        Me.GroupBox2.TabIndex = 23
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Rinforzi CAM, Fibre, Muratura Armata, Fibre Net"
        '
        'ToolStrip3
        '
        Me.ToolStrip3.AutoSize = False
        Me.ToolStrip3.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ToolStrip3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStrip3.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStrip3.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel2, Me.ToolStripButtonEspandi})
        Me.ToolStrip3.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip3.Name = "ToolStrip3"
        Me.ToolStrip3.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip3.Size = New System.Drawing.Size(298, 30)
        Me.ToolStrip3.TabIndex = 3
        Me.ToolStrip3.Text = "ToolStrip3"
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.ToolStripLabel2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ToolStripLabel2.Image = CType(resources.GetObject("ToolStripLabel2.Image"), System.Drawing.Image)
        Me.ToolStripLabel2.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripLabel2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripLabel2.Margin = New System.Windows.Forms.Padding(5, 1, 0, 2)
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(182, 27)
        Me.ToolStripLabel2.Text = "Rinforzo o ammaloramento"
        '
        'ToolStripButtonEspandi
        '
        Me.ToolStripButtonEspandi.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripButtonEspandi.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonEspandi.Image = My.Resources.Resources.sm_updown111
        Me.ToolStripButtonEspandi.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonEspandi.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonEspandi.Name = "ToolStripButtonEspandi"
        Me.ToolStripButtonEspandi.Size = New System.Drawing.Size(26, 27)
        Me.ToolStripButtonEspandi.Text = "Rispristina riquadri"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CheckBox2)
        Me.GroupBox1.Controls.Add(Me.Material_CFormatInput)
        Me.GroupBox1.Controls.Add(Me.CheckBox1)
        Me.GroupBox1.Controls.Add(Me.UnitsControl1)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(3, 33)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(292, 160)
        Me.GroupBox1.TabIndex = 22
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Materiale e spessore"
        '
        'CheckBox2
        '
        Me.CheckBox2.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold)
        Me.CheckBox2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.CheckBox2.Location = New System.Drawing.Point(12, 19)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(184, 30)
        Me.CheckBox2.TabIndex = 19
        Me.CheckBox2.Text = "Materiale da applicare all'area " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "di rinforzo/ammaloramento"
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'CheckBox1
        '
        Me.CheckBox1.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold)
        Me.CheckBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.CheckBox1.Location = New System.Drawing.Point(12, 122)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(101, 30)
        Me.CheckBox1.TabIndex = 16
        Me.CheckBox1.Text = "Spessore " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "personalizzato"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'ComboBox1
        '
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(93, 23)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(124, 21)
        Me.ComboBox1.TabIndex = 30
        '
        'ReinforcementLabel
        '
        Me.ReinforcementLabel.AutoSize = True
        Me.ReinforcementLabel.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold)
        Me.ReinforcementLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ReinforcementLabel.Location = New System.Drawing.Point(9, 26)
        Me.ReinforcementLabel.Name = "ReinforcementLabel"
        Me.ReinforcementLabel.Size = New System.Drawing.Size(51, 13)
        Me.ReinforcementLabel.TabIndex = 31
        Me.ReinforcementLabel.Text = "Rinforzo"
        '
        'AllFormatTypeCFI
        '
        Me.AllFormatTypeCFI.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AllFormatTypeCFI.AutoSize = True
        Me.AllFormatTypeCFI.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.AllFormatTypeCFI.BackColor = System.Drawing.Color.Transparent
        Me.AllFormatTypeCFI.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.AllFormatTypeCFI.Location = New System.Drawing.Point(12, 50)
        Me.AllFormatTypeCFI.Name = "AllFormatTypeCFI"
        Me.AllFormatTypeCFI.Size = New System.Drawing.Size(242, 55)
        Me.AllFormatTypeCFI.TabIndex = 32
        '
        'Material_CFormatInput
        '
        Me.Material_CFormatInput.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Material_CFormatInput.AutoSize = True
        Me.Material_CFormatInput.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Material_CFormatInput.BackColor = System.Drawing.Color.Transparent
        Me.Material_CFormatInput.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Material_CFormatInput.Location = New System.Drawing.Point(12, 55)
        Me.Material_CFormatInput.Name = "Material_CFormatInput"
        Me.Material_CFormatInput.Size = New System.Drawing.Size(242, 55)
        Me.Material_CFormatInput.TabIndex = 8
        '
        'UnitsControl1
        '
        Me.UnitsControl1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl1.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl1.Location = New System.Drawing.Point(127, 114)
        Me.UnitsControl1.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl1.Name = "UnitsControl1"
        Me.UnitsControl1.Size = New System.Drawing.Size(127, 41)
        Me.UnitsControl1.TabIndex = 17
        '
        'ReinforcementToolUserControl2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Controls.Add(Me.EditFormato)
        Me.Name = "ReinforcementToolUserControl2"
        Me.Size = New System.Drawing.Size(300, 326)
        Me.EditFormato.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ToolStrip3.ResumeLayout(False)
        Me.ToolStrip3.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents EditFormato As Panel
    Friend WithEvents ToolStrip3 As ToolStrip
    Friend WithEvents ToolStripLabel2 As ToolStripLabel
    Friend WithEvents ToolStripButtonEspandi As ToolStripButton
    Friend WithEvents Material_CFormatInput As _3DMCore.cFormatInput
    Friend WithEvents CheckBox1 As CheckBox
    Friend WithEvents UnitsControl1 As _3DMCore.UnitsControl
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents CheckBox2 As CheckBox
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents AllFormatTypeCFI As _3DMCore.cFormatInput
    Friend WithEvents ReinforcementLabel As Label
    Friend WithEvents ComboBox1 As ComboBox
End Class
